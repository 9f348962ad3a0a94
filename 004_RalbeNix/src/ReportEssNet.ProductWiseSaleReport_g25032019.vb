Partial Public Class ReportEssNet


    Public Sub ProductWiseSaleReport_g25032019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal Rcondition As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next

        Dim gstSale As New ADODB.Connection
        gstSale.Open(constring)
        Dim gsTax As Double
        Dim gsNetSale As Double
        Dim gsFree As Double

        Dim RowCntr As Integer
        Dim nAvg As Double
        Dim Rs200 As New ADODB.Recordset
        Dim pItems As Double
        Dim pitemvalue As Double
        Dim Rs1 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim rs6 As New ADODB.Recordset
        Dim rsTax As New ADODB.Recordset

        Rs1.Open("select SizeMaster.* from SizeMaster ", gstSale, ADODB.CursorTypeEnum.adOpenStatic)


        Dim k_Size As Object
        Dim k_Supp As Object

        k_Size = 0
        k_Supp = 0
        rs6.Open("select count(*) as qq from party where accounttype=20", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
        k_Supp = rs6.Fields("qq").Value
        k_Supp = k_Supp * 3
        rs6.Close()
        rs6.Open("select party.* from party where accounttype=20 order by pcode", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
        If rs6.RecordCount > 0 Then
            rs6.MoveFirst()
        End If
        If Rs1.RecordCount > 0 Then
            k_Size = 15
        End If


        Dim zarray As Object
        zarray = New Object(23 + k_Size + k_Supp + 11) {}

        Dim kNet As Object
        Dim kCreditQty As Object
        Dim kCreditAmt As Object
        Dim kNetQty As Object
        Dim kNetAmt As Object
        Dim kFreeValue As Object
        Dim kRepl As Object
        Dim Kdis As Object
        Dim i As Object

        pItems = 0
        pitemvalue = 0
        kNet = 0
        kCreditQty = 0
        kCreditAmt = 0
        kNetQty = 0
        kNetAmt = 0
        kFreeValue = 0

        i = 1
        zarray(i) = "P. No."
        i = i + 1
        zarray(i) = "P. Name"
        i = i + 1
        zarray(i) = "HSN"
        i = i + 1
        zarray(i) = "Qty"
        i = i + 1
        zarray(i) = "Free"
        i = i + 1
        zarray(i) = "Repl"
        i = i + 1
        zarray(i) = "Amount"
        i = i + 1
        zarray(i) = "Dis."
        i = i + 1
        zarray(i) = "Net Amt."
        i = i + 1
        zarray(i) = "Free Value"
        i = i + 1
        zarray(i) = "C. Qty"
        i = i + 1
        zarray(i) = "C. Amt."
        i = i + 1
        zarray(i) = "Net Qty"
        i = i + 1
        zarray(i) = "Net Amt."

        If Rs1.RecordCount > 0 Then
            Rs1.MoveFirst()

            Do While Rs1.EOF = False
                i = i + 1
                zarray(i) = Rs1.Fields("size").Value
                Rs1.MoveNext()
            Loop
        End If
        If rs6.RecordCount > 0 Then
            rs6.MoveFirst()

            Do While rs6.EOF = False
                i = i + 1
                zarray(i) = "Net Sale"
                i = i + 1
                zarray(i) = "On Amt."

                i = i + 1
                zarray(i) = rs6.Fields("pname").Value

                rs6.MoveNext()
            Loop
        End If

        i = i + 1
        zarray(i) = "Net Sale(T)"
        i = i + 1
        zarray(i) = "Tax(T)"
        i = i + 1
        zarray(i) = "Case"
        i = i + 1
        zarray(i) = "ProdDetails"
        i = i + 1
        zarray(i) = "CGST"
        i = i + 1
        zarray(i) = "SGST"
        i = i + 1
        zarray(i) = "IGST"
        i = i + 1
        zarray(i) = "CESS"
        i = i + 1
        zarray(i) = "HSN"

        i = i + 1
        zarray(i) = "Product Type"

        i = i + 1
        zarray(i) = "Product Category"

        i = i + 1
        zarray(i) = "ITC"
        i = i + 1
        zarray(i) = "DeemedExport"

        Dim GrandTotImports As Object
        Dim GrandTotRctFrmLoc As Object
        Dim GrandTotPurnTax As Object
        Dim GrandTotPurnNet As Object
        Dim GrandTotvatOn As Object
        Dim GrandTotCST As Object
        Dim GrandTotNet As Object
        Dim GrandTotvatval As Object
        Dim GrandTotcstval As Object
        Dim GrandTotServTax As Object
        Dim GrandQty As Object
        Dim GrandImpQty As Object
        Dim GrandTotRctFrmLocQty As Object
        Dim GrandTotNetQty As Object
        Dim GrandValue As Object
        Dim GrandImpValue As Object
        Dim GrandTotRctFrmLocValue As Object
        Dim GrandTotNetValue As Object
        Dim GrandNetQty As Object
        Dim zdis As Object
        GrandTotImports = New Object(k_Supp) {}
        GrandTotRctFrmLoc = New Object(k_Supp) {}
        GrandTotPurnTax = New Object(k_Supp) {}
        GrandTotPurnNet = New Object(k_Supp) {}
        GrandTotvatOn = New Object(k_Supp) {}
        GrandTotCST = New Object(k_Supp) {}
        GrandTotNet = New Object(k_Supp) {}
        GrandTotvatval = New Object(k_Supp) {}
        GrandTotcstval = New Object(k_Supp) {}
        GrandTotServTax = New Object(k_Supp) {}
        GrandQty = New Object(k_Supp) {}
        GrandImpQty = New Object(k_Supp) {}
        GrandTotRctFrmLocQty = New Object(k_Supp) {}
        GrandTotNetQty = New Object(k_Supp) {}
        GrandValue = New Object(k_Supp) {}
        GrandImpValue = New Object(k_Supp) {}
        GrandTotRctFrmLocValue = New Object(k_Supp) {}
        GrandTotNetValue = New Object(k_Supp) {}
        GrandNetQty = New Object(k_Supp) {}
        zdis = New Object(k_Supp) {}


        myform.MSHFlexGrid1.rows = 5
        myform.MSHFlexGrid1.set_cols(i)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1

        For RowCntr = 1 To i
            myform.MSHFlexGrid1.set_TextMatrix(0, RowCntr - 1, zarray(RowCntr))

            myform.MSHFlexGrid1.set_ColWidth(RowCntr - 1, 1600)
            myform.MSHFlexGrid1.set_ColAlignment(RowCntr - 1, 7)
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
        Dim jj As Integer
        jj = 1

        'Open for Bill
        Dim rs200q As New ADODB.Recordset
        Dim zinvno As String
        Dim rs200p As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs1t As New ADODB.Recordset
        Dim rs1z As New ADODB.Recordset

        Dim Zinv As Object
        Zinv = "select pno1 from saledetail where invno in (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) Union select pno1 from transferoutdetail where invno in (select invno from transferout where invdate between #" _
        & p_Dt1 & "# and # " & p_Dt2 & " #) Union select pno1 from salesreturndetail where creditno in (select invno from sale where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) Union select pno1 from toutreturndetail where creditno in (select invno from transferout where invdate between #" _
        & p_Dt1 & "# and # " & p_Dt2 & " #)"
        rs200q.Open(Zinv, gstSale, ADODB.CursorTypeEnum.adOpenStatic)

        Do Until rs200q.EOF = True
            If zinvno = "" Then
                zinvno = rs200q.Fields("pno1").Value
            Else
                zinvno = zinvno & "," & rs200q.Fields("pno1").Value
            End If
            rs200q.MoveNext()
        Loop
        If zinvno = "" Then
            zinvno = "0"
        End If

        rs200p.Open("select product.* from product where saleable=true and pno1 in (" & zinvno & ") order by pname", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
        If rs200p.RecordCount > 0 Then
            rs200p.MoveFirst()
        End If

        Dim NcmpCess As Double
        Dim ora2 As Object
        Dim ora1 As Object
        Dim Org As Object
        Dim K_Pro As Object
        Dim zByr1 As Object
        Dim Tcase As Object
        Dim Tmrp As Object
        Dim Trate As Object
        Dim Tgross As Object
        Dim Tcredit As Object
        Dim Tdebit As Object
        Dim ii As Object
        Dim TcrQty As Object
        Dim nSale As Object
        Dim nval As Object
        Dim ev As Object
        Dim kcol As Object
        Dim NoItems As Object
        Dim ss As Object
        Dim sz As Object
        Dim pCgst As Double
        Dim pSgst As Double
        Dim pIgst As Double
        Dim pCess As Object
        Dim evs As Object
        Dim zValue As Object
        Dim tAmount As Object
        Dim tDis As Object
        Dim tTaxGross As Object
        Dim taxMem As Object
        Dim tQty As Object
        Dim tFreeQty As Object
        Dim tSRate As Object
        Dim tdisper As Object
        Dim tMrpVal As Object
        Dim adbookMark As Object
        Dim gstRate As Object
        Dim afgrs As Object
        Dim detbleamt As Object
        Dim simpletax As Object
        Dim tAvg As Object
        Dim tFree As Object
        Dim tTaxSum As Object
        Dim tBase As Object
        Dim cmpctax As Object
        Dim ztaxsur As Object
        Dim zafterbefore As Object
        Dim ztaxonrate As Object
        Dim ztaxonfree As Object
        Dim zcalon As Object
        Dim CGSTOnFree As Object
        Dim tDisFix As Object
        Dim tOT As Object
        Dim TcdnDisP As Object
        Dim tvat As Object
        Dim Tcesssur As Object
        Dim zI As Object
        Dim TotCgst As Double
        Dim TotSgst As Double
        Dim TotIgst As Double
        Dim TotCess As Object
        Dim Ty_TL As Object
        Dim Zrmdk As Object
        Dim nct As Object
        Dim kz As Object
        Dim nxt As Object
        Dim noCase As Object
        Dim kCaseStr As Object
        Dim TotCase As Object
        Dim TotLoose As Object
        Dim TotNetSale As Object
        Dim TotTax As Object
        Dim GtaxCat As Object

        Do While rs200p.EOF = False

            ora2 = rs200p.AbsolutePosition
            ora1 = ora2
            Org = "Sale Report Product Wise " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(ora1) = 1 Then
                K_Pro = pmsSetProcess("Please Wait !!! Preparing Report.....", Org)
            Else
                If pmsProcessStatus(K_Pro, "") Then
                    If gstSale.State = 1 Then gstSale.Close()
                    Exit Sub
                End If
            End If


            nAvg = rs200p.Fields("pno1").Value
            zByr1 = rs200p.Fields("prodpack").Value
            Tcase = 0
            Tmrp = 0
            Trate = 0
            Tgross = 0
            Tcredit = 0
            Tdebit = 0
            ii = 1
            If rs6.RecordCount > 0 Then
                rs6.MoveFirst()

                Do While rs6.EOF = False
                    GrandTotRctFrmLoc(ii) = 0
                    GrandTotPurnNet(ii) = 0
                    GrandTotvatval(ii) = 0

                    ii = ii + 1
                    rs6.MoveNext()
                Loop
            End If


            If qtype = 3 Then

                If Rs200.State = 1 Then Rs200.Close()
                If Rcondition = "" Then
                    Rs200.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    Rs200.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(Rs200.Fields("ss").Value) = False Then
                    Tcase = Tcase + Rs200.Fields("ss").Value
                End If
                If IsDBNull(Rs200.Fields("ssfree").Value) = False Then
                    Tmrp = Tmrp + Rs200.Fields("ssfree").Value
                End If
                If IsDBNull(Rs200.Fields("ssrepl").Value) = False Then
                    Trate = Trate + Rs200.Fields("ssrepl").Value
                End If
                If IsDBNull(Rs200.Fields("SSS").Value) = False Then
                    Tgross = Tgross + Rs200.Fields("SSS").Value
                End If
                If IsDBNull(Rs200.Fields("sssdis").Value) = False Then
                    Tcredit = Tcredit + Rs200.Fields("sssdis").Value
                End If
                If IsDBNull(Rs200.Fields("esssfree").Value) = False Then
                    Tdebit = Tdebit + Rs200.Fields("esssfree").Value
                End If



                If rs3.State = 1 Then rs3.Close()
                If Rcondition = "" Then
                    rs3.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    rs3.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(rs3.Fields("ss").Value) = False Then
                    Tcase = Tcase + rs3.Fields("ss").Value
                End If
                If IsDBNull(rs3.Fields("ssfree").Value) = False Then
                    Tmrp = Tmrp + rs3.Fields("ssfree").Value
                End If
                If IsDBNull(rs3.Fields("ssrepl").Value) = False Then
                    Trate = Trate + rs3.Fields("ssrepl").Value
                End If
                If IsDBNull(rs3.Fields("SSS").Value) = False Then
                    Tgross = Tgross + rs3.Fields("SSS").Value
                End If
                If IsDBNull(rs3.Fields("sssdis").Value) = False Then
                    Tcredit = Tcredit + rs3.Fields("sssdis").Value
                End If
                If IsDBNull(rs3.Fields("esssfree").Value) = False Then
                    Tdebit = Tdebit + rs3.Fields("esssfree").Value
                End If
            Else
                If qtype = 1 Then

                    If Rs200.State = 1 Then Rs200.Close()
                    If Rcondition = "" Then
                        Rs200.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" _
                        & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        Rs200.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" _
                        & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                    If IsDBNull(Rs200.Fields("ss").Value) = False Then
                        Tcase = Tcase + Rs200.Fields("ss").Value
                    End If
                    If IsDBNull(Rs200.Fields("ssfree").Value) = False Then
                        Tmrp = Tmrp + Rs200.Fields("ssfree").Value
                    End If
                    If IsDBNull(Rs200.Fields("ssrepl").Value) = False Then
                        Trate = Trate + Rs200.Fields("ssrepl").Value
                    End If
                    If IsDBNull(Rs200.Fields("SSS").Value) = False Then
                        Tgross = Tgross + Rs200.Fields("SSS").Value
                    End If
                    If IsDBNull(Rs200.Fields("sssdis").Value) = False Then
                        Tcredit = Tcredit + Rs200.Fields("sssdis").Value
                    End If
                    If IsDBNull(Rs200.Fields("esssfree").Value) = False Then
                        Tdebit = Tdebit + Rs200.Fields("esssfree").Value
                    End If
                Else
                    If qtype = 2 Then
                        If rs3.State = 1 Then rs3.Close()
                        If Rcondition = "" Then
                            rs3.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                        Else
                            rs3.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(nAvg))), gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                        End If
                        If IsDBNull(rs3.Fields("ss").Value) = False Then
                            Tcase = Tcase + rs3.Fields("ss").Value
                        End If
                        If IsDBNull(rs3.Fields("ssfree").Value) = False Then
                            Tmrp = Tmrp + rs3.Fields("ssfree").Value
                        End If
                        If IsDBNull(rs3.Fields("ssrepl").Value) = False Then
                            Trate = Trate + rs3.Fields("ssrepl").Value
                        End If
                        If IsDBNull(rs3.Fields("SSS").Value) = False Then
                            Tgross = Tgross + rs3.Fields("SSS").Value
                        End If
                        If IsDBNull(rs3.Fields("sssdis").Value) = False Then
                            Tcredit = Tcredit + rs3.Fields("sssdis").Value
                        End If
                        If IsDBNull(rs3.Fields("esssfree").Value) = False Then
                            Tdebit = Tdebit + rs3.Fields("esssfree").Value
                        End If

                    End If
                End If
            End If
            If rs4.State = 1 Then rs4.Close()
            rs4.Open("select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" _
            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P')", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
            TcrQty = 0
            If IsDBNull(rs4.Fields("ss").Value) = False Then
                TcrQty = rs4.Fields("ss").Value
            End If
            If Tcase > 0 Or Tmrp > 0 Or Trate > 0 Or TcrQty > 0 Then


                myform.MSHFlexGrid1.set_TextMatrix(jj, 0, rs200p.Fields("pno1").Value)
                myform.MSHFlexGrid1.set_TextMatrix(jj, 1, rs200p.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(jj, 2, zByr1)
                If Tcase > 0 Then
                    If Int(Tcase) - Tcase <> 0 Then
                        Tcase = Format(Val(Tcase), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 3, Tcase)
                    pItems = pItems + Tcase
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 3, 0)
                End If

                If Tmrp > 0 Then
                    If Int(Tmrp) - Tmrp <> 0 Then
                        Tmrp = Format(Val(Tmrp), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 4, Tmrp)
                    gsFree = gsFree + Tmrp
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 4, 0)
                End If

                If Trate > 0 Then
                    If Int(Trate) - Trate <> 0 Then
                        Trate = Format(Val(Trate), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 5, Trate)
                    kRepl = kRepl + Trate
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 5, 0)
                End If

                nSale = 0
                nval = 0

                If Tgross > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 6, Format(Val(Tgross), "########0.00"))

                    nSale = Tgross
                    pitemvalue = pitemvalue + Tgross
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 6, 0)
                End If


                If Tcredit > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 7, Format(Val(Tcredit), "########0.00"))
                    nval = Tcredit
                    Kdis = Kdis + Tcredit
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 7, 0)
                End If

                myform.MSHFlexGrid1.set_TextMatrix(jj, 8, Format(Val(nSale - nval), "########0.00"))
                kNet = kNet + (nSale - nval)

                nval = 0
                If Tdebit > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 9, Format(Val(Tdebit), "########0.00"))
                    nval = Tdebit
                    kFreeValue = kFreeValue + Tdebit
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 9, 0)
                End If
                If rs4.State = 1 Then rs4.Close()

                ev = ""

                If Sreturn = 1 And Treturn = 1 Then
                    ev = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') " _
                    & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') " _
                    & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" _
                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') )"

                Else
                    If Sreturn = 1 Then
                        ev = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" _
                         & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') " _
                         & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" _
                         & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') )"
                    Else
                        If Treturn = 1 Then
                            ev = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" _
                            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') " _
                            & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" _
                            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P') )"
                        Else
                            ev = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" _
                            & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(nAvg))) & " and status<>'P')"

                        End If

                    End If

                End If


                rs4.Open(ev, gstSale, ADODB.CursorTypeEnum.adOpenStatic)

                If IsDBNull(rs4.Fields("ss").Value) = False Then
                    If rs4.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(jj, 10, Format(rs4.Fields("ss").Value, "########0.0"))
                        kCreditQty = kCreditQty + rs4.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(jj, 10, 0)

                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 10, 0)
                End If
                If IsDBNull(rs4.Fields("SSS").Value) = False Then
                    If rs4.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(jj, 11, Format(rs4.Fields("SSS").Value, "########0.00"))
                        kCreditAmt = kCreditAmt + rs4.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(jj, 11, 0)

                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 11, 0)
                End If


                If IsDBNull(rs4.Fields("ss").Value) = False Then
                    If rs4.Fields("ss").Value > 0 Then

                        myform.MSHFlexGrid1.set_TextMatrix(jj, 12, Format(Tcase - rs4.Fields("ss").Value, "#######0.0#"))
                        kNetQty = kNetQty + (Tcase - rs4.Fields("ss").Value)
                    Else
                        kNetQty = kNetQty + Tcase

                        myform.MSHFlexGrid1.set_TextMatrix(jj, 12, Format(Val(Tcase), "########0.0#"))
                    End If
                Else
                    kNetQty = kNetQty + Tcase

                    myform.MSHFlexGrid1.set_TextMatrix(jj, 12, Format(Val(Tcase), "########0.0#"))
                End If
                If IsDBNull(rs4.Fields("SSS").Value) = False Then
                    If rs4.Fields("SSS").Value > 0 Then

                        myform.MSHFlexGrid1.set_TextMatrix(jj, 13, Format((Tgross - Tcredit) - rs4.Fields("SSS").Value, "########0.00"))
                        kNetAmt = kNetAmt + ((Tgross - Tcredit) - rs4.Fields("SSS").Value)
                    Else
                        kNetAmt = kNetAmt + Tgross - Tcredit

                        myform.MSHFlexGrid1.set_TextMatrix(jj, 13, Format(Tgross - Tcredit, "########0.00"))
                    End If
                Else

                    kNetAmt = kNetAmt + Tgross - Tcredit
                    myform.MSHFlexGrid1.set_TextMatrix(jj, 13, Format(Tgross - Tcredit, "########0.00"))
                End If

                kcol = 13
                If Rs1.RecordCount > 0 Then
                    Rs1.MoveFirst()

                    NoItems = 1
                    Do While Rs1.EOF = False

                        ss = "s" & LTrim(Str(NoItems))
                        sz = 0
                        If qtype = 3 Then
                            If rs1t.State = 1 Then rs1t.Close()
                            rs1t.Open("select sum((" & LTrim(RTrim(ss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(nAvg)) & " and rno in (select sale.invno from sale where invdate between #" _
                                & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rs1t.Fields("stot").Value) = True Then
                                sz = 0
                            Else
                                sz = rs1t.Fields("stot").Value
                            End If


                            If rs1z.State = 1 Then rs1z.Close()


                            rs1z.Open("select sum((" & LTrim(RTrim(ss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(nAvg)) & " and rno in (select transferout.invno from transferout where invdate between #" _
                                & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rs1z.Fields("stot").Value) = True Then
                            Else
                                sz = sz + rs1z.Fields("stot").Value
                            End If

                        Else
                            If qtype = 1 Then
                                If rs1t.State = 1 Then rs1t.Close()


                                rs1t.Open("select sum((" & LTrim(RTrim(ss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(nAvg)) & " and rno in (select sale.invno from sale where invdate between #" _
                                    & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                                If IsDBNull(rs1t.Fields("stot").Value) = True Then
                                    sz = 0
                                Else
                                    sz = rs1t.Fields("stot").Value
                                End If
                            Else
                                If qtype = 2 Then
                                    If rs1z.State = 1 Then rs1z.Close()


                                    rs1z.Open("select sum((" & LTrim(RTrim(ss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(nAvg)) & " and rno in (select transferout.invno from transferout where invdate between #" _
                                        & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", gstSale, ADODB.CursorTypeEnum.adOpenStatic)
                                    If IsDBNull(rs1z.Fields("stot").Value) = True Then
                                    Else
                                        sz = sz + rs1z.Fields("stot").Value
                                    End If
                                End If
                            End If
                        End If
                        kcol = kcol + 1

                        myform.MSHFlexGrid1.set_TextMatrix(jj, kcol, sz)

                        NoItems = NoItems + 1
                        Rs1.MoveNext()
                    Loop

                End If

                If rs5.State = 1 Then rs5.Close()

                pCgst = 0
                pSgst = 0
                pIgst = 0
                pCess = 0

                If qtype = 3 Then

                    ev = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" _
                      & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg)))

                    evs = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                      & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg)))
                    ev = ev & " UNION ALL " & evs

                Else
                    If qtype = 1 Then
                        ev = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" _
                       & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg)))

                    Else
                        If qtype = 2 Then

                            ev = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" _
                           & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg)))

                        End If
                    End If
                End If

                rs5.Open(ev, gstSale, ADODB.CursorTypeEnum.adOpenStatic)


                If rs5.RecordCount > 0 Then rs5.MoveFirst()
                zDis = 0
                zValue = 0

                Do While rs5.EOF = False
                    tAmount = rs5.Fields("amount").Value

                    tDis = rs5.Fields("discount").Value

                    tTaxGross = 0
                    taxMem = rs5.Fields("taxper").Value

                    tQty = rs5.Fields("quantity").Value
                    tFreeQty = rs5.Fields("freequantity").Value

                    tSRate = rs5.Fields("rate").Value
                    tdisper = rs5.Fields("discountper").Value
                    tMrpVal = rs5.Fields("mrp").Value
                    If rsTax.State = 1 Then rsTax.Close()
                    rsTax.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxMem)), "'", "''") & "' order by orderby", gstSale, adbookMark)

                    gstRate = 0
                    If IsDBNull(rs5.Fields("orgrate").Value) = False Then
                        gstRate = Val(rs5.Fields("orgrate").Value)
                    End If

                    tSRate = RG_GetSaleRate(gstRate, rs5.Fields("rate").Value, rsTax)

                    If rsTax.RecordCount > 0 Then
                        rsTax.MoveFirst()
                    End If
                    afgrs = 0
                    detbleamt = 0
                    simpletax = 0
                    tAvg = 0
                    tFree = 0
                    tTaxSum = 0
                    tTaxGross = 0
                    tBase = 0
                    cmpctax = 0
                    Do While rsTax.EOF = False
                        cmpctax = cmpctax + tTaxSum

                        ztaxsur = rsTax.Fields("taxsur").Value
                        zafterbefore = rsTax.Fields("afterbefore").Value
                        ztaxonrate = rsTax.Fields("taxonrate").Value
                        ztaxonfree = rsTax.Fields("taxonfree").Value
                        zcalon = rsTax.Fields("calculateon").Value

                        If ztaxonrate = 1 Then

                            If ztaxonfree = False Then
                                tBase = tSRate * tQty
                                CGSTOnFree = tSRate * tQty

                            Else
                                tBase = tSRate * (tQty + tFreeQty)
                                CGSTOnFree = tSRate * tQty
                            End If

                            If tDisFix > 0 Then
                                tDis = tDisFix
                            Else
                                tDis = Format((CGSTOnFree * tdisper) / 100, "##########0.00")
                            End If
                        Else
                            If ztaxonrate = 2 Then
                                If ztaxonfree = False Then
                                    tBase = tMrpVal * tQty
                                Else
                                    tBase = tMrpVal * (tQty + tFreeQty)
                                End If
                                tDis = 0
                            Else
                                If ztaxonrate = 3 Then
                                    If ztaxonfree = False Then
                                        tBase = (100 / (100 + Val(rsTax.Fields("percent").Value))) * tMrpVal * tQty
                                    Else
                                        tBase = (100 / (100 + Val(rsTax.Fields("percent").Value))) * tMrpVal * (tQty + tFreeQty)
                                    End If
                                    tDis = 0
                                End If
                            End If
                        End If

                        If zcalon = 2 Then
                            tBase = tBase
                        Else
                            tBase = tBase + tTaxSum
                        End If

                        If tOT <> 0 Then
                            tBase = tBase + (tOT * tQty)
                        End If

                        If TcdnDisP > 0 Then
                            tDis = tDis - ((tDis * TcdnDisP) / 100)
                        End If

                        tTaxSum = 0
                        tFree = 0
                        tvat = tBase
                        tAvg = tvat

                        If Val(rsTax.Fields("percent").Value) >= 0 Then


                            If rsTax.Fields("taxsur").Value = 2 Then 'AfterMrp Cess
                                tAvg = tTaxGross
                            End If

                            If rsTax.Fields("afterbefore").Value = 1 Then 'before 
                                If rsTax.Fields("taxsur").Value = 3 Then 'CompCess
                                    NcmpCess = tTaxGross - NcmpCess + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    Tcesssur = Tcesssur + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    tvat = tvat - (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                Else

                                    tTaxGross = tTaxGross - NcmpCess + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    tTaxSum = tTaxSum + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    tFree = ((tAvg - tDis) * rsTax.Fields("percent").Value) / 100
                                    tvat = tvat + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)

                                    afgrs = tAvg - tDis
                                End If

                            Else
                                If rsTax.Fields("taxsur").Value = 3 Then 'CompCess
                                    NcmpCess = tTaxGross - NcmpCess + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    Tcesssur = Tcesssur + (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                    tvat = tvat - (((tAvg - tDis) * rsTax.Fields("percent").Value) / 100)
                                Else

                                    tTaxGross = tTaxGross - NcmpCess + ((tAvg * rsTax.Fields("percent").Value) / 100)
                                    tTaxSum = tTaxSum + ((tAvg * rsTax.Fields("percent").Value) / 100)
                                    tFree = (tAvg * rsTax.Fields("percent").Value) / 100
                                    tvat = tvat + ((tAvg * rsTax.Fields("percent").Value) / 100)

                                    afgrs = tAvg
                                End If

                            End If


                            If rsTax.Fields("taxsur").Value = 1 Then 'aftercess
                                tAvg = tvat
                            Else
                                If rsTax.Fields("taxsur").Value = 3 Then 'CompCess
                                    tAvg = tvat
                                End If
                            End If
                            zI = 0
                            ii = 1

                            If rs6.RecordCount > 0 Then rs6.MoveFirst()

                            Do While rs6.EOF = False

                                If rsTax.Fields("tx").Value = rs6.Fields("pname").Value Then
                                    If IsDBNull(rsTax.Fields("GSTTYPE").Value) = False Then
                                        If rsTax.Fields("GSTTYPE").Value = 0 Then

                                            pSgst = pSgst + Format(Val(tFree), "########0.00")
                                            TotSgst = TotSgst + Format(Val(tFree), "########0.00")
                                            GrandTotPurnNet(ii) = Val(GrandTotPurnNet(ii)) + 0

                                        Else
                                            If rsTax.Fields("GSTTYPE").Value = 1 Then

                                                pIgst = pIgst + Format(Val(tFree), "########0.00")
                                                TotIgst = TotIgst + Format(Val(tFree), "########0.00")
                                                GrandTotPurnNet(ii) = Val(GrandTotPurnNet(ii)) + Format(Val(afgrs), "########0.00")
                                            Else
                                                If rsTax.Fields("GSTTYPE").Value = 2 Then
                                                    pCgst = pCgst + Format(Val(tFree), "########0.00")
                                                    TotCgst = TotCgst + Format(Val(tFree), "########0.00")
                                                    GrandTotPurnNet(ii) = Val(GrandTotPurnNet(ii)) + Format(Val(afgrs), "########0.00")

                                                Else
                                                    If rsTax.Fields("GSTTYPE").Value = 4 Then
                                                        pCess = pCess + Format(Val(tFree), "########0.00")
                                                        TotCess = Val(TotCess) + CDbl(Format(Val(tFree), "########0.00"))
                                                        GrandTotPurnNet(ii) = Val(GrandTotPurnNet(ii)) + 0

                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If
                                    If IsDBNull(rsTax.Fields("GSTTYPE").Value) = True Then
                                        GrandTotPurnNet(ii) = Val(GrandTotPurnNet(ii)) + Format(Val(afgrs), "########0.00")
                                    End If

                                    GrandTotRctFrmLoc(ii) = Val(GrandTotRctFrmLoc(ii)) + Val(Format(Val(tFree), "########0.00"))
                                    GrandTotvatval(ii) = Val(GrandTotvatval(ii)) + (rs5.Fields("amount").Value - rs5.Fields("discount").Value)
                                    GrandTotPurnTax(ii) = Val(GrandTotPurnTax(ii)) + Format(Val(tFree), "########0.00")
                                    GrandTotvatOn(ii) = Val(GrandTotvatOn(ii)) + Format(Val(afgrs), "########0.00")
                                    GrandTotcstval(ii) = Val(GrandTotcstval(ii)) + (rs5.Fields("amount").Value - rs5.Fields("discount").Value)

                                End If

                                ii = ii + 1
                                rs6.MoveNext()

                            Loop
                        End If

                        rsTax.MoveNext()

                    Loop

                    rs5.MoveNext()

                Loop

                If Rs200.State = 1 Then Rs200.Close()
                'Open for Bill
                Ty_TL = "select batchtoprint,ProdDetail from saledetail where invno in (select sale.invno from sale where invdate between #" _
                     & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(nAvg)))

                Rs200.Open(Ty_TL, gstSale, ADODB.CursorTypeEnum.adOpenStatic)

                If Rs200.RecordCount > 0 Then Rs200.MoveFirst()
                Zrmdk = ""


                Do While Rs200.EOF = False

                    If IsDBNull(Rs200.Fields("ProdDetail").Value) = False Then
                        If Rs200.Fields("ProdDetail").Value <> "" Then
                            If Zrmdk = "" Then
                                Zrmdk = Replace(Rs200.Fields("ProdDetail").Value, vbCrLf, ",")
                            Else
                                Zrmdk = Zrmdk & "::" & Replace(Rs200.Fields("ProdDetail").Value, vbCrLf, ",")
                            End If

                        End If
                    End If

                    Rs200.MoveNext()
                Loop

                nct = kcol
                kz = 1
                nxt = kz
                Do While nxt < ii

                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(GrandTotvatval(nxt)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz + 1, Format(Val(GrandTotPurnNet(nxt)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz + 2, Format(Val(GrandTotRctFrmLoc(nxt)), "########0.00"))

                    gsTax = gsTax + Val(GrandTotRctFrmLoc(nxt))
                    gsNetSale = gsNetSale + Format(Val(GrandTotPurnNet(nxt)), "########0.00")

                    nxt = nxt + 1

                    kz = kz + 3

                Loop

                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(gsNetSale), "########0.00"))
                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(gsTax), "########0.00"))

                noCase = 0
                kCaseStr = ""
                noCase = rs200p.Fields("noofcase").Value
                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, CaseConv(noCase, Tcase, 0))
                kCaseStr = myform.MSHFlexGrid1.get_TextMatrix(jj, nct + kz)
                TotCase = TotCase + Val(Left(kCaseStr, InStr(kCaseStr, "-") - 1))
                TotLoose = TotLoose + Val(Mid(kCaseStr, InStr(kCaseStr, "-") + 1))
                TotNetSale = TotNetSale + gsNetSale
                TotTax = TotTax + gsTax
                gsNetSale = 0
                gsTax = 0

                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Zrmdk)

                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(pCgst), "########0.00"))
                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(pSgst), "########0.00"))
                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(pIgst), "########0.00"))
                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, Format(Val(pCess), "########0.00"))

                kz = kz + 1
                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, rs200p.Fields("PRODPACK").Value)
                kz = kz + 1
                If UCase(rs200p.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "Goods")
                Else
                    If UCase(rs200p.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "Service")
                    End If
                End If

                kz = kz + 1
                GtaxCat = ""
                If rs200p.Fields("gstProdCategory").Value = "2" Then
                    GtaxCat = "NIL RATED"
                Else
                    If rs200p.Fields("gstProdCategory").Value = "3" Then
                        GtaxCat = "EXEMPTED"
                    Else
                        If rs200p.Fields("gstProdCategory").Value = "4" Then
                            GtaxCat = "NONE GST"
                        Else
                            If rs200p.Fields("gstProdCategory").Value = "5" Then
                                GtaxCat = "ZERO RATED"
                            Else
                                GtaxCat = "GST APPLICABLE"

                            End If
                        End If
                    End If
                End If

                myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, GtaxCat)
                kz = kz + 1

                If Val(rs200p.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "True")

                Else
                    If Val(rs200p.Fields("ITC").Value) = 2 Then
                        myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "False")

                    End If
                End If
                kz = kz + 1

                If Val(rs200p.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "False")

                Else
                    If Val(rs200p.Fields("DEEMEDEXPORT").Value) = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(jj, nct + kz, "True")

                    End If
                End If


                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

                jj = jj + 1

            End If

            rs200p.MoveNext()

        Loop

        For kcol = 0 To 12
            myform.MSHFlexGrid1.row = jj + 2
            myform.MSHFlexGrid1.col = kcol
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next


        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 0, "Total")
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 1, jj - 1)
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 3, Format(Val(pItems), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 4, Format(Val(gsFree), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 5, Format(Val(kRepl), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 6, Format(Val(pitemvalue), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 7, Format(Val(Kdis), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 8, Format(Val(kNet), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 9, Format(Val(kFreeValue), "########0.00"))

        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 10, Format(Val(kCreditQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 11, Format(Val(kCreditAmt), "########0.00"))


        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 12, Format(Val(kNetQty), "########0.0"))


        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, 13, Format(Val(kNetAmt), "########0.00"))

        If rs6.RecordCount > 0 Then
            rs6.MoveFirst()
        End If

        kz = 1
        nxt = 1

        Do While rs6.EOF = False

            myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(GrandTotcstval(nxt)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz + 1, Format(Val(GrandTotvatOn(nxt)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz + 2, Format(Val(GrandTotPurnTax(nxt)), "########0.00"))

            rs6.MoveNext()
            kz = kz + 3
            nxt = nxt + 1
        Loop

        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotNetSale), "########0.00"))
        kz = kz + 1
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotTax), "########0.00"))
        kz = kz + 1
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, TotCase & "-" & TotLoose)
        kz = kz + 2
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotCgst), "########0.00"))
        kz = kz + 1
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotSgst), "########0.00"))
        kz = kz + 1
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotIgst), "########0.00"))
        kz = kz + 1
        myform.MSHFlexGrid1.set_TextMatrix(jj + 2, nct + kz, Format(Val(TotCess), "########0.00"))
        kz = kz + 1

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.MSHFlexGrid1.set_TextMatrix(jj + 4, 1, "Total (Less Cr. Amount)")
        myform.MSHFlexGrid1.set_TextMatrix(jj + 4, 13, Format(Val(kNet) - Val(kCreditAmt), "########0.00"))
        myform.Show()

        pmsCloseProcess(K_Pro)
        If gstSale.State = 1 Then gstSale.Close()

    End Sub

End Class
