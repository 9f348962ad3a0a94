Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    Public Sub ProductWiseSaleReport_Original210220(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal Rcondition As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        On Error Resume Next
        Dim errLog As New clsPmsErrorLog
        Dim conn As Connection
        conn = New ADODB.Connection
        conn.Open(constring)
        Dim rowTaxTotal, rowOnAmtTotal, totalFree As Double
        Dim productNo As Double
        Dim rowNo As Integer
        Dim rsSale As Recordset
        rsSale = New ADODB.Recordset
        Dim totalQty, totalAmt As Double
        Dim rsSize, rsAmount, rsParty, rsTax As Recordset
        rsSize = New ADODB.Recordset
        rsAmount = New ADODB.Recordset
        rsParty = New ADODB.Recordset
        rsTax = New ADODB.Recordset
        rsSize.Open("select SizeMaster.* from SizeMaster ", conn, CursorTypeEnum.adOpenStatic)
        Dim sizeCols As Object
        sizeCols = 0
        Dim partyCount As Object
        partyCount = 0
        rsParty.Open("select count(*) as qq from party where accounttype=20", conn, CursorTypeEnum.adOpenStatic)
        partyCount = rsParty.Fields("qq").Value
        partyCount = partyCount * 3
        rsParty.Close()
        rsParty.Open("select party.* from party where accounttype=20 order by pcode", conn, CursorTypeEnum.adOpenStatic)
        If rsParty.RecordCount > 0 Then rsParty.MoveFirst()

        If rsSize.RecordCount > 0 Then
            sizeCols = 15
        End If
        Dim headers As Object
        ReDim headers(23 + sizeCols + partyCount + 11 + 1)

        Dim unitCol As Object
        unitCol = 0
        Dim hsnCol As Object
        hsnCol = 0
        Dim cgstCol As Object
        cgstCol = 0
        totalQty = 0
        totalAmt = 0

        Dim totalNetAmt As Object
        totalNetAmt = 0
        Dim totalCrQty As Object
        totalCrQty = 0
        Dim totalCrAmt As Object
        totalCrAmt = 0
        Dim totalLessCrQty As Object
        totalLessCrQty = 0
        Dim totalLessCrAmt As Object
        totalLessCrAmt = 0
        Dim totalFreeValue As Object
        totalFreeValue = 0


        Dim colCount As Object
        colCount = 1
        headers(colCount) = "PNO"
        colCount = colCount + 1
        headers(colCount) = "PRODUCT NAME"
        colCount = colCount + 1
        headers(colCount) = "HSN"
        colCount = colCount + 1
        headers(colCount) = "QTY"
        colCount = colCount + 1
        headers(colCount) = "FREE"
        colCount = colCount + 1
        headers(colCount) = "RPL"
        colCount = colCount + 1
        headers(colCount) = "AMT"
        colCount = colCount + 1
        headers(colCount) = "DISC"
        colCount = colCount + 1
        headers(colCount) = "AMT-D"
        colCount = colCount + 1
        headers(colCount) = "FREE VALUE"
        colCount = colCount + 1
        headers(colCount) = "C QTY"
        colCount = colCount + 1
        headers(colCount) = "C AMT"
        colCount = colCount + 1
        headers(colCount) = "S-C QTY"
        colCount = colCount + 1
        headers(colCount) = "S-C AMT"
        If rsSize.RecordCount > 0 Then
            rsSize.MoveFirst()
            Do While rsSize.EOF = False
                colCount = colCount + 1
                headers(colCount) = rsSize.Fields("size").Value
                rsSize.MoveNext()
            Loop
        End If
        If rsParty.RecordCount > 0 Then
            rsParty.MoveFirst()
            Do While rsParty.EOF = False
                colCount = colCount + 1
                headers(colCount) = "NET SALE"
                colCount = colCount + 1
                headers(colCount) = "ON AMT"
                colCount = colCount + 1
                headers(colCount) = rsParty.Fields("pname").Value
                rsParty.MoveNext()
            Loop
        End If


        colCount = colCount + 1
        headers(colCount) = "NET SALE(T)"

        colCount = colCount + 1
        headers(colCount) = "TAX(T)"

        colCount = colCount + 1
        headers(colCount) = "CASE"

        colCount = colCount + 1
        headers(colCount) = "PRODUCT DETAILS"
        colCount = colCount + 1
        headers(colCount) = "CGST"
        cgstCol = colCount - 1
        colCount = colCount + 1
        headers(colCount) = "SGST"
        colCount = colCount + 1
        headers(colCount) = "IGST"
        colCount = colCount + 1
        headers(colCount) = "CESS"
        colCount = colCount + 1
        headers(colCount) = "HSN"

        hsnCol = colCount - 1

        colCount = colCount + 1
        headers(colCount) = "PRODUCT TYPE"
        colCount = colCount + 1
        headers(colCount) = "PRODUCT CATEGORY"
        colCount = colCount + 1
        headers(colCount) = "ITC"
        colCount = colCount + 1
        headers(colCount) = "DEEMED EXPORT"

        colCount = colCount + 1
        headers(colCount) = "UNIT"
        unitCol = colCount - 1



        Dim rowTax, totTax, rowOnAmt, totOnAmt, rowNetSale, totNetSale As Object
        ReDim rowTax(partyCount)
        ReDim totTax(partyCount)
        ReDim rowOnAmt(partyCount)
        ReDim totOnAmt(partyCount)
        ReDim rowNetSale(partyCount)
        ReDim totNetSale(partyCount)
        Dim formMode As Object

        If formMode = 0 Then
            myform.Show()              'Show progress bar
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.rows = 5
        myform.MSHFlexGrid1.cols = colCount
        myform.MSHFlexGrid1.Fixedrows = 1

        For rowNo = 1 To colCount
            myform.MSHFlexGrid1.TextMatrix(0, rowNo - 1) = headers(rowNo)
            myform.MSHFlexGrid1.ColWidth(rowNo - 1) = 1600
            myform.MSHFlexGrid1.ColAlignment(rowNo - 1) = 7
            myform.MSHFlexGrid1.ColAlignmentfixed(rowNo - 1) = 7
        Next

        myform.MSHFlexGrid1.ColWidth(0) = 1000
        myform.MSHFlexGrid1.ColWidth(1) = 3000
        myform.MSHFlexGrid1.ColWidth(3) = 1000
        myform.MSHFlexGrid1.ColWidth(4) = 1000
        myform.MSHFlexGrid1.ColWidth(5) = 1000

        myform.MSHFlexGrid1.ColWidth(9) = 1000
        myform.MSHFlexGrid1.ColWidth(10) = 1000
        myform.MSHFlexGrid1.ColWidth(11) = 1000
        myform.MSHFlexGrid1.ColWidth(12) = 1000

        myform.MSHFlexGrid1.ColAlignment(0) = 1
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignment(2) = 1
        myform.MSHFlexGrid1.ColAlignment(3) = 7
        myform.MSHFlexGrid1.ColAlignment(4) = 7
        myform.MSHFlexGrid1.ColAlignment(5) = 7


        myform.MSHFlexGrid1.ColAlignment(6) = 7
        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignment(8) = 7
        myform.MSHFlexGrid1.ColAlignment(9) = 7
        myform.MSHFlexGrid1.ColAlignment(10) = 7
        myform.MSHFlexGrid1.ColAlignment(11) = 7
        myform.MSHFlexGrid1.ColAlignment(12) = 7

        myform.MSHFlexGrid1.ColAlignmentfixed(0) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(1) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(2) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(3) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(4) = 7


        myform.MSHFlexGrid1.ColAlignmentfixed(5) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(6) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(7) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(8) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(9) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(10) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(11) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(12) = 7

        myform.MSHFlexGrid1.ColAlignment(hsnCol - 1) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol - 1) = 7
        myform.MSHFlexGrid1.ColWidth(hsnCol - 1) = 1500
        myform.MSHFlexGrid1.ColAlignment(hsnCol) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol) = 1
        myform.MSHFlexGrid1.ColWidth(hsnCol) = 1100
        myform.MSHFlexGrid1.ColAlignment(hsnCol + 1) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol + 1) = 1
        myform.MSHFlexGrid1.ColWidth(hsnCol + 1) = 1600
        myform.MSHFlexGrid1.ColAlignment(hsnCol + 2) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol + 2) = 1
        myform.MSHFlexGrid1.ColWidth(hsnCol + 2) = 1800
        myform.MSHFlexGrid1.ColAlignment(hsnCol + 3) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol + 3) = 1
        myform.MSHFlexGrid1.ColWidth(hsnCol + 3) = 1700
        myform.MSHFlexGrid1.ColAlignment(hsnCol + 4) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(hsnCol + 4) = 1
        myform.MSHFlexGrid1.ColWidth(hsnCol + 4) = 1700

        myform.MSHFlexGrid1.ColAlignment(unitCol) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(unitCol) = 1
        myform.MSHFlexGrid1.ColWidth(unitCol) = 1100

        myform.text = "Product Wise Sale Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.text = "Product Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        rowNo = 1
        Dim rsPno As Recordset
        rsPno = New ADODB.Recordset
        Dim rsProduct As Recordset
        rsProduct = New ADODB.Recordset
        Dim rsTout As Recordset
        rsTout = New ADODB.Recordset
        Dim rsCredit As Recordset
        rsCredit = New ADODB.Recordset
        Dim rsSizeSale As Recordset
        rsSizeSale = New ADODB.Recordset
        Dim rsSizeTout As Recordset
        rsSizeTout = New ADODB.Recordset

        Dim pnoQuery As Object
        pnoQuery = "select pno1 from saledetail where invno in " & _
                    "(select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) " & _
                    "Union " & _
                    "select pno1 from transferoutdetail where invno in " & _
                    "(select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) " & _
                    "Union " & _
                    "select pno1 from salesreturndetail where creditno in " & _
                    "(select invno from sale where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) " & _
                    "Union " & _
                    "select pno1 from toutreturndetail where creditno in " & _
                    "(select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #)"
        rsPno.Open(pnoQuery, conn, CursorTypeEnum.adOpenStatic)
        Dim pnoValues As String
        While rsPno.EOF = False
            If pnoValues = "" Then
                pnoValues = rsPno.Fields("pno1").Value
            Else
                pnoValues = pnoValues & "," & rsPno.Fields("pno1").Value
            End If
            rsPno.MoveNext()
        End While
        If pnoValues = "" Then pnoValues = "0"

        rsProduct.Open("select product.*,[unit].unitname from product left join [unit] on product.unit=[unit].unitno where saleable=true and pno1 in (" & pnoValues & ") order by pname", conn, CursorTypeEnum.adOpenStatic)
        If rsProduct.RecordCount > 0 Then
            rsProduct.MoveFirst()
        End If

        Dim newPosition, positionNo, processCaption, processId, prodPack As Object
        Dim ss, ssfree, ssrepl, sss, sssdis, esssfree As Object
        Dim partyNo, creditQty, totalRepl, netAmt, discAmt, totalDisc, sqlText As Object
        Dim sizeCol, sizeNo, sizeField, sizeTotal, rowCess, toutQuery As Object
        Dim itemDisc, prevTax, taxName, itemQty, itemFree, itemRate, discPer, itemMrp, cursorType, orgRate As Object
        Dim taxableAmt, taxBase, taxAmt, grossValue, taxOnRate, taxOnFree, calcOn, chargeAmt, enteredDisc, chargePerUnit, cashDiscPer, runningAmt, subTaxTotal, totCess As Object
        Dim detailQuery, prodDetail, startCol, colOffset, partyIdx, noOfCase, caseText, totCaseQty, totCaseFree, totOnAmtAll, totTaxAll, category As Object
        Dim rowCgst, rowSgst, rowIgst, totCgst, totSgst, totIgst As Double
        Dim compFree As Double

        While rsProduct.EOF = False
            newPosition = rsProduct.AbsolutePosition
            positionNo = newPosition
            processCaption = "Sale Report Product Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(positionNo) = 1 Then
                processId = pmsSetProcess("Please Wait !!! Preparing Report.....", processCaption)
            Else
                If pmsProcessStatus(processId, "") Then conn.Close() : Exit Sub
            End If

            productNo = rsProduct.Fields("pno1").Value
            prodPack = rsProduct.Fields("prodpack").Value
            ss = 0
            ssfree = 0
            ssrepl = 0
            sss = 0
            sssdis = 0
            esssfree = 0
            partyNo = 1
            If rsParty.RecordCount > 0 Then
                rsParty.MoveFirst()
                Do While rsParty.EOF = False
                    rowTax(partyNo) = 0
                    rowOnAmt(partyNo) = 0
                    rowNetSale(partyNo) = 0
                    partyNo = partyNo + 1
                    rsParty.MoveNext()
                Loop
            End If
            '''''''Sale Qty/Free/Amount'''''''
            If qtype = 3 Then
                If rsSale.State = 1 Then rsSale.Close()
                If Rcondition = "" Then
                    rsSale.Open("select sum(quantity) as ss," &
                        "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                        "sum(amount) as sss,sum(discount) as sssdis," &
                        "sum(freequantity*rate) as esssfree from saledetail " &
                        "where invno in (select sale.invno from sale " &
                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                        " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                Else
                    rsSale.Open("select sum(quantity) as ss," &
                        "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                        "sum(amount) as sss,sum(discount) as sssdis," &
                        "sum(freequantity*rate) as esssfree from saledetail " &
                        "where invno in " & _
                        "(select sale.invno from sale " &
                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                        " and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(rsSale.Fields("ss").Value) = False Then
                    ss = ss + rsSale.Fields("ss").Value
                End If
                If IsDBNull(rsSale.Fields("ssfree").Value) = False Then
                    ssfree = ssfree + rsSale.Fields("ssfree").Value
                End If
                If IsDBNull(rsSale.Fields("ssrepl").Value) = False Then
                    ssrepl = ssrepl + rsSale.Fields("ssrepl").Value
                End If
                If IsDBNull(rsSale.Fields("SSS").Value) = False Then
                    sss = sss + rsSale.Fields("SSS").Value
                End If
                If IsDBNull(rsSale.Fields("sssdis").Value) = False Then
                    sssdis = sssdis + rsSale.Fields("sssdis").Value
                End If
                If IsDBNull(rsSale.Fields("esssfree").Value) = False Then
                    esssfree = esssfree + rsSale.Fields("esssfree").Value
                End If

                If rsTout.State = 1 Then rsTout.Close()
                If Rcondition = "" Then
                    rsTout.Open("select sum(quantity) as ss," &
                        "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                        "sum(amount) as sss,sum(discount) as sssdis," &
                        "sum(freequantity*rate) as esssfree from transferoutdetail " &
                        "where invno in (select transferout.invno from transferout " &
                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                        " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                Else
                    rsTout.Open("select sum(quantity) as ss," & _
                        "sum(freequantity) as ssfree,sum(repqty) as ssrepl," & _
                        "sum(amount) as sss,sum(discount) as sssdis," & _
                        "sum(freequantity*rate) as esssfree from transferoutdetail " & _
                        "where invno in (select transferout.invno from transferout " & _
                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                        " and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(rsTout.Fields("ss").Value) = False Then
                    ss = ss + rsTout.Fields("ss").Value
                End If
                If IsDBNull(rsTout.Fields("ssfree").Value) = False Then
                    ssfree = ssfree + rsTout.Fields("ssfree").Value
                End If
                If IsDBNull(rsTout.Fields("ssrepl").Value) = False Then
                    ssrepl = ssrepl + rsTout.Fields("ssrepl").Value
                End If
                If IsDBNull(rsTout.Fields("SSS").Value) = False Then
                    sss = sss + rsTout.Fields("SSS").Value
                End If
                If IsDBNull(rsTout.Fields("sssdis").Value) = False Then
                    sssdis = sssdis + rsTout.Fields("sssdis").Value
                End If
                If IsDBNull(rsTout.Fields("esssfree").Value) = False Then
                    esssfree = esssfree + rsTout.Fields("esssfree").Value
                End If
            Else
                If qtype = 1 Then
                    If rsSale.State = 1 Then rsSale.Close()
                    If Rcondition = "" Then
                        rsSale.Open("select sum(quantity) as ss," &
                            "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                            "sum(amount) as sss,sum(discount) as sssdis," &
                            "sum(freequantity*rate) as esssfree from saledetail " &
                            "where invno in (select sale.invno from sale " &
                            "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                            " " & " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                    Else
                        rsSale.Open("select sum(quantity) as ss," &
                            "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                            "sum(amount) as sss,sum(discount) as sssdis," &
                            "sum(freequantity*rate) as esssfree from saledetail " &
                            "where invno in (select sale.invno from sale " &
                            "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                            " " & " and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                    End If

                    If IsDBNull(rsSale.Fields("ss").Value) = False Then
                        ss = ss + rsSale.Fields("ss").Value
                    End If
                    If IsDBNull(rsSale.Fields("ssfree").Value) = False Then
                        ssfree = ssfree + rsSale.Fields("ssfree").Value
                    End If
                    If IsDBNull(rsSale.Fields("ssrepl").Value) = False Then
                        ssrepl = ssrepl + rsSale.Fields("ssrepl").Value
                    End If
                    If IsDBNull(rsSale.Fields("SSS").Value) = False Then
                        sss = sss + rsSale.Fields("SSS").Value
                    End If
                    If IsDBNull(rsSale.Fields("sssdis").Value) = False Then
                        sssdis = sssdis + rsSale.Fields("sssdis").Value
                    End If
                    If IsDBNull(rsSale.Fields("esssfree").Value) = False Then
                        esssfree = esssfree + rsSale.Fields("esssfree").Value
                    End If
                Else
                    If qtype = 2 Then
                        If rsTout.State = 1 Then rsTout.Close()
                        If Rcondition = "" Then
                            rsTout.Open("select sum(quantity) as ss," &
                                "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                                "sum(amount) as sss,sum(discount) as sssdis, " &
                                "sum(freequantity*rate) as esssfree from transferoutdetail " &
                                "where invno in (select transferout.invno from transferout " &
                                "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                                " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                        Else
                            rsTout.Open("select sum(quantity) as ss," &
                                "sum(freequantity) as ssfree,sum(repqty) as ssrepl," &
                                "sum(amount) as sss,sum(discount) as sssdis, " &
                                "sum(freequantity*rate) as esssfree from transferoutdetail " &
                                "where invno in (select transferout.invno from transferout " &
                                "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" &
                                " and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(productNo))), conn, CursorTypeEnum.adOpenStatic)
                        End If

                        If IsDBNull(rsTout.Fields("ss").Value) = False Then
                            ss = ss + rsTout.Fields("ss").Value
                        End If
                        If IsDBNull(rsTout.Fields("ssfree").Value) = False Then
                            ssfree = ssfree + rsTout.Fields("ssfree").Value
                        End If
                        If IsDBNull(rsTout.Fields("ssrepl").Value) = False Then
                            ssrepl = ssrepl + rsTout.Fields("ssrepl").Value
                        End If
                        If IsDBNull(rsTout.Fields("SSS").Value) = False Then
                            sss = sss + rsTout.Fields("SSS").Value
                        End If
                        If IsDBNull(rsTout.Fields("sssdis").Value) = False Then
                            sssdis = sssdis + rsTout.Fields("sssdis").Value
                        End If
                        If IsDBNull(rsTout.Fields("esssfree").Value) = False Then
                            esssfree = esssfree + rsTout.Fields("esssfree").Value
                        End If
                    End If
                End If
            End If

            '''''''Credit Amount'''''''
            If rsCredit.State = 1 Then rsCredit.Close()

            rsCredit.Open("select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail " &
                    "where creditno in (select credit.creditno from credit " &
                    "where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P')", conn, CursorTypeEnum.adOpenStatic)
            creditQty = 0
            If IsDBNull(rsCredit.Fields("ss").Value) = False Then
                creditQty = rsCredit.Fields("ss").Value
            End If
            If ss > 0 Or ssfree > 0 Or ssrepl > 0 Or creditQty > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowNo, 0) = rsProduct.Fields("pno1").Value
                myform.MSHFlexGrid1.TextMatrix(rowNo, 1) = rsProduct.Fields("pname").Value
                myform.MSHFlexGrid1.TextMatrix(rowNo, 2) = prodPack
                If ss > 0 Then
                    If Int(ss) - ss <> 0 Then
                        ss = Format(Val(ss), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 3) = ss
                    totalQty = totalQty + ss
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 3) = 0
                End If
                If ssfree > 0 Then
                    If Int(ssfree) - ssfree <> 0 Then
                        ssfree = Format(Val(ssfree), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 4) = ssfree
                    totalFree = totalFree + ssfree
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 4) = 0
                End If
                If ssrepl > 0 Then
                    If Int(ssrepl) - ssrepl <> 0 Then
                        ssrepl = Format(Val(ssrepl), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 5) = ssrepl
                    totalRepl = Val(totalRepl) + Val(ssrepl)
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 5) = 0
                End If
                netAmt = 0
                discAmt = 0
                If sss > 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 6) = Format(Val(sss), "########0.00")
                    netAmt = sss
                    totalAmt = totalAmt + sss
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 6) = 0
                End If
                If sssdis > 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 7) = Format(Val(sssdis), "########0.00")
                    discAmt = sssdis
                    totalDisc = totalDisc + sssdis
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 7) = 0
                End If
                myform.MSHFlexGrid1.TextMatrix(rowNo, 8) = Format(Val(netAmt - discAmt), "########0.00")
                totalNetAmt = totalNetAmt + (netAmt - discAmt)
                discAmt = 0
                If esssfree > 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 9) = Format(Val(esssfree), "########0.00")
                    discAmt = esssfree
                    totalFreeValue = totalFreeValue + esssfree
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 9) = 0
                End If

                If rsCredit.State = 1 Then rsCredit.Close()
                sqlText = ""
                If Sreturn = 1 And Treturn = 1 Then
                    sqlText = "select sum(ss) as ss,sum(sss) as sss from ( " & _
                        "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail " & _
                        "where creditno in (select credit.creditno from credit " & _
                        "where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') " &
                        "union all " & _
                        "select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail " & _
                        "where creditno in (select sale.invno from sale " & _
                        "where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') " & _
                        "union all " & _
                        "select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail " & _
                        "where creditno in (select transferout.invno from transferout " & _
                        "where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') )"
                Else
                    If Sreturn = 1 Then
                        sqlText = "select sum(ss) as ss,sum(sss) as sss from ( " & _
                        "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail " & _
                        "where creditno in (select credit.creditno from credit " & _
                        "where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') " & _
                        "union all " & _
                        "select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail " & _
                        "where creditno in (select sale.invno from sale " & _
                        "where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') )"
                    Else
                        If Treturn = 1 Then
                            sqlText = "select sum(ss) as ss,sum(sss) as sss from ( " & _
                            "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail " & _
                            "where creditno in (select credit.creditno from credit " & _
                            "where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') " & _
                            "union all " & _
                            "select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail " & _
                            "where creditno in (select transferout.invno from transferout " & _
                            "where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P') )"
                        Else
                            sqlText = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail " & _
                                    "where creditno in (select credit.creditno from credit " & _
                                    "where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(productNo))) & " and status<>'P')"
                        End If
                    End If
                End If
                rsCredit.Open(sqlText, conn, CursorTypeEnum.adOpenStatic)

                If IsDBNull(rsCredit.Fields("ss").Value) = False Then
                    If rsCredit.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 10) = Format(rsCredit.Fields("ss").Value, "########0.0")
                        totalCrQty = totalCrQty + rsCredit.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 10) = 0
                    End If
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 10) = 0
                End If


                If IsDBNull(rsCredit.Fields("SSS").Value) = False Then
                    If rsCredit.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 11) = Format(rsCredit.Fields("SSS").Value, "########0.00")
                        totalCrAmt = totalCrAmt + rsCredit.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 11) = 0
                    End If
                Else
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 11) = 0

                End If
                If IsDBNull(rsCredit.Fields("ss").Value) = False Then
                    If rsCredit.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 12) = Format(ss - rsCredit.Fields("ss").Value, "#######0.0##")
                        totalLessCrQty = totalLessCrQty + (ss - rsCredit.Fields("ss").Value)
                    Else
                        totalLessCrQty = totalLessCrQty + ss
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 12) = Format(Val(ss), "########0.0##")
                    End If
                Else
                    totalLessCrQty = totalLessCrQty + ss
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 12) = Format(Val(ss), "########0.0##")
                End If

                If IsDBNull(rsCredit.Fields("SSS").Value) = False Then
                    If rsCredit.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 13) = Format(sss - sssdis - rsCredit.Fields("SSS").Value, "########0.00")
                        totalLessCrAmt = totalLessCrAmt + (sss - sssdis - rsCredit.Fields("SSS").Value)
                    Else
                        totalLessCrAmt = totalLessCrAmt + sss - sssdis
                        myform.MSHFlexGrid1.TextMatrix(rowNo, 13) = Format(sss - sssdis, "########0.00")
                    End If
                Else
                    totalLessCrAmt = totalLessCrAmt + sss - sssdis
                    myform.MSHFlexGrid1.TextMatrix(rowNo, 13) = Format(sss - sssdis, "########0.00")
                End If
                sizeCol = 13
                If rsSize.RecordCount > 0 Then
                    rsSize.MoveFirst()

                    sizeNo = 1

                    Do While rsSize.EOF = False
                        sizeField = "s" & LTrim(Str(sizeNo))
                        sizeTotal = 0
                        If qtype = 3 Then

                            If rsSizeSale.State = 1 Then rsSizeSale.Close()
                            rsSizeSale.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot " _
                            & " from sizedata where pno1 =" & LTrim(Str(productNo)) & " and rno in " _
                            & "(select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                            " and recordof='SALE'", conn, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rsSizeSale.Fields("stot").Value) Then
                                sizeTotal = 0
                            Else
                                sizeTotal = rsSizeSale.Fields("stot").Value
                            End If

                            If rsSizeTout.State = 1 Then rsSizeTout.Close()
                            rsSizeTout.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot " _
                            & " from sizedata where pno1 =" & LTrim(Str(productNo)) & " and rno in " _
                            & "(select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                            " and recordof='TOUT'", conn, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rsSizeTout.Fields("stot").Value) Then
                            Else
                                sizeTotal = sizeTotal + rsSizeTout.Fields("stot").Value
                            End If
                        Else

                            If qtype = 1 Then

                                If rsSizeSale.State = 1 Then rsSizeSale.Close()
                                rsSizeSale.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot " _
                                & " from sizedata where pno1 =" & LTrim(Str(productNo)) & " and rno in " _
                                & "(select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                " and recordof='SALE'", conn, CursorTypeEnum.adOpenStatic)
                                If IsDBNull(rsSizeSale.Fields("stot").Value) Then
                                    sizeTotal = 0
                                Else
                                    sizeTotal = rsSizeSale.Fields("stot").Value
                                End If
                            Else
                                If qtype = 2 Then

                                    If rsSizeTout.State = 1 Then rsSizeTout.Close()
                                    rsSizeTout.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot " _
                                    & " from sizedata where pno1 =" & LTrim(Str(productNo)) & " and rno in " _
                                    & "(select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                    " and recordof='TOUT'", conn, CursorTypeEnum.adOpenStatic)
                                    If IsDBNull(rsSizeTout.Fields("stot").Value) Then

                                    Else
                                        sizeTotal = sizeTotal + rsSizeTout.Fields("stot").Value

                                    End If
                                End If
                            End If
                        End If

                        sizeCol = sizeCol + 1
                        myform.MSHFlexGrid1.TextMatrix(rowNo, sizeCol) = sizeTotal
                        sizeNo = sizeNo + 1
                        rsSize.MoveNext()
                    Loop
                End If


                '''''''Tax''''''
                If rsAmount.State = 1 Then rsAmount.Close()
                rowCgst = 0
                rowSgst = 0
                rowIgst = 0
                rowCess = 0
                If qtype = 3 Then
                    sqlText = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail " & _
                                 "where invno in (select sale.invno from sale " & _
                                 "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                 " and pno1= " & LTrim(RTrim(Str(productNo)))
                    toutQuery = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail " & _
                                "where invno in (select transferout.invno from transferout " & _
                                "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                " and pno1= " & LTrim(RTrim(Str(productNo)))
                    sqlText = sqlText & " UNION ALL " & toutQuery
                Else
                    If qtype = 1 Then
                        sqlText = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail " & _
                                     "where invno in (select sale.invno from sale " & _
                                     "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                     " and pno1= " & LTrim(RTrim(Str(productNo)))
                    Else
                        If qtype = 2 Then
                            sqlText = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail " & _
                                        "where invno in (select transferout.invno from transferout " & _
                                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                                        " and pno1= " & LTrim(RTrim(Str(productNo)))
                        End If
                    End If
                End If
                rsAmount.Open(sqlText, conn, CursorTypeEnum.adOpenStatic)

                If rsAmount.RecordCount > 0 Then
                    rsAmount.MoveFirst()
                End If
                While rsAmount.EOF = False
                    itemDisc = rsAmount.Fields("discount").Value
                    prevTax = 0
                    taxName = rsAmount.Fields("taxper").Value

                    itemQty = rsAmount.Fields("quantity").Value
                    itemFree = rsAmount.Fields("freequantity").Value
                    itemRate = rsAmount.Fields("rate").Value
                    discPer = rsAmount.Fields("discountper").Value
                    itemMrp = rsAmount.Fields("mrp").Value
                    If rsTax.State = 1 Then rsTax.Close()
                    rsTax.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on " & _
                            " taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxName)), "'", "''") & "' order by orderby", conn, cursorType)
                    orgRate = 0
                    If IsDBNull(rsAmount.Fields("orgrate").Value) = False Then
                        orgRate = Val(rsAmount.Fields("orgrate").Value)
                    End If
                    itemRate = RG_GetSaleRate(orgRate, rsAmount.Fields("rate").Value, rsTax)
                    If rsTax.RecordCount > 0 Then
                        rsTax.MoveFirst()
                    End If


                    taxableAmt = 0
                    taxBase = 0
                    taxAmt = 0
                    prevTax = 0
                    grossValue = 0
                    Do While rsTax.EOF = False
                        taxOnRate = rsTax.Fields("taxonrate").Value
                        taxOnFree = rsTax.Fields("taxonfree").Value
                        calcOn = rsTax.Fields("calculateon").Value
                        If taxOnRate = 1 Then
                            If taxOnFree = False Then
                                grossValue = itemRate * itemQty
                                chargeAmt = itemRate * itemQty
                            Else
                                grossValue = itemRate * (itemQty + itemFree)
                                chargeAmt = itemRate * itemQty
                            End If

                            If enteredDisc > 0 Then
                                itemDisc = enteredDisc
                            Else
                                itemDisc = (chargeAmt * discPer) / 100
                            End If
                        Else
                            If taxOnRate = 2 Then
                                If taxOnFree = False Then
                                    grossValue = itemMrp * itemQty
                                Else
                                    grossValue = itemMrp * (itemQty + itemFree)
                                End If
                                itemDisc = 0
                            Else
                                If taxOnRate = 3 Then
                                    If taxOnFree = False Then
                                        grossValue = (100 / (100 + Val(rsTax.Fields("percent").Value))) * (itemMrp) * itemQty
                                    Else
                                        grossValue = (100 / (100 + Val(rsTax.Fields("percent").Value))) * (itemMrp) * (itemQty + itemFree)
                                    End If
                                    itemDisc = 0
                                End If
                            End If
                        End If
                        If calcOn = 2 Then
                            grossValue = grossValue
                        Else
                            grossValue = grossValue + taxAmt
                        End If
                        If chargePerUnit <> 0 Then
                            grossValue = grossValue + (chargePerUnit * itemQty)
                        End If
                        If cashDiscPer > 0 Then
                            itemDisc = itemDisc - ((itemDisc * cashDiscPer) / 100)
                        End If
                        taxAmt = 0
                        runningAmt = grossValue
                        taxBase = runningAmt
                        If Val(rsTax.Fields("percent").Value) >= 0 Then
                            If rsTax.Fields("taxsur").Value = 2 Then
                                taxBase = prevTax
                            End If
                            If rsTax.Fields("afterbefore").Value = 1 Then
                                If rsTax.Fields("taxsur").Value = 3 Then
                                    compFree = prevTax - compFree + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    subTaxTotal = subTaxTotal + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    runningAmt = runningAmt - ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                Else
                                    prevTax = prevTax - compFree + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    taxAmt = taxAmt + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    runningAmt = runningAmt + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    taxableAmt = taxBase - itemDisc
                                End If
                            Else
                                If rsTax.Fields("taxsur").Value = 3 Then
                                    compFree = prevTax - compFree + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    subTaxTotal = subTaxTotal + ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                    runningAmt = runningAmt - ((taxBase - itemDisc) * rsTax.Fields("percent").Value) / 100
                                Else
                                    prevTax = prevTax - compFree + (taxBase * rsTax.Fields("percent").Value) / 100
                                    taxAmt = taxAmt + (taxBase * rsTax.Fields("percent").Value) / 100
                                    runningAmt = runningAmt + (taxBase * rsTax.Fields("percent").Value) / 100
                                    taxableAmt = taxBase
                                End If
                            End If

                            If rsTax.Fields("taxsur").Value = 1 Then
                                taxBase = runningAmt
                            Else
                                If rsTax.Fields("taxsur").Value = 3 Then
                                    taxBase = runningAmt
                                End If
                            End If
                            partyNo = 1

                            '''''Tax Sub Total''''
                            If rsParty.RecordCount > 0 Then
                                rsParty.MoveFirst()
                            End If
                            While rsParty.EOF = False
                                If rsTax.Fields("tx").Value = rsParty.Fields("pname").Value Then
                                    If Not IsDBNull(rsTax.Fields("GSTTYPE").Value) Then
                                        If rsTax.Fields("GSTTYPE").Value = 0 Then
                                            rowSgst = rowSgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                            totSgst = totSgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                            rowOnAmt(partyNo) = Val(rowOnAmt(partyNo)) + 0
                                        Else
                                            If rsTax.Fields("GSTTYPE").Value = 1 Then
                                                rowIgst = rowIgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                                totIgst = totIgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                                rowOnAmt(partyNo) = Val(rowOnAmt(partyNo)) + CDbl(Format(Val(taxableAmt), "########0.00"))
                                            Else
                                                If rsTax.Fields("GSTTYPE").Value = 2 Then
                                                    rowCgst = rowCgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                                    totCgst = totCgst + CDbl(Format(Val(taxAmt), "########0.00"))
                                                    rowOnAmt(partyNo) = Val(rowOnAmt(partyNo)) + CDbl(Format(Val(taxableAmt), "########0.00"))
                                                Else
                                                    If rsTax.Fields("GSTTYPE").Value = 4 Then
                                                        rowCess = Val(rowCess) + CDbl(Format(Val(taxAmt), "########0.00"))
                                                        totCess = Val(totCess) + CDbl(Format(Val(taxAmt), "########0.00"))
                                                        rowOnAmt(partyNo) = Val(rowOnAmt(partyNo)) + 0
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    If IsDBNull(rsTax.Fields("GSTTYPE").Value) Then rowOnAmt(partyNo) = Val(rowOnAmt(partyNo)) + CDbl(Format(Val(taxableAmt), "########0.00"))
                                    rowTax(partyNo) = Val(rowTax(partyNo)) + CDbl(Format(Val(taxAmt), "########0.00"))
                                    rowNetSale(partyNo) = Val(rowNetSale(partyNo)) + (rsAmount.Fields("amount").Value - rsAmount.Fields("discount").Value)
                                    totTax(partyNo) = Val(totTax(partyNo)) + CDbl(Format(Val(taxAmt), "########0.00"))
                                    totOnAmt(partyNo) = Val(totOnAmt(partyNo)) + CDbl(Format(Val(taxableAmt), "########0.00"))
                                    totNetSale(partyNo) = Val(totNetSale(partyNo)) + (rsAmount.Fields("amount").Value - rsAmount.Fields("discount").Value)
                                End If
                                partyNo = partyNo + 1
                                rsParty.MoveNext()
                            End While

                        End If
                        rsTax.MoveNext()
                    Loop
                    rsAmount.MoveNext()
                End While



                If rsSale.State = 1 Then rsSale.Close()
                detailQuery = "select batchtoprint,ProdDetail from saledetail where invno in (select sale.invno from sale " & _
                        "where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" & _
                        " and pno1= " & LTrim(RTrim(Str(productNo)))
                rsSale.Open(detailQuery, conn, CursorTypeEnum.adOpenStatic)
                If rsSale.RecordCount > 0 Then
                    rsSale.MoveFirst()
                End If
                prodDetail = ""
                While rsSale.EOF = False
                    If IsDBNull(rsSale.Fields("ProdDetail").Value) = False Then
                        If rsSale.Fields("ProdDetail").Value <> "" Then
                            If prodDetail = "" Then
                                prodDetail = Replace(CStr(rsSale.Fields("ProdDetail").Value), vbCrLf, ",")
                            Else
                                prodDetail = prodDetail & "::" & Replace(CStr(rsSale.Fields("ProdDetail").Value), vbCrLf, ",")
                            End If
                        End If
                    End If
                    rsSale.MoveNext()
                End While
                startCol = sizeCol
                colOffset = 1

                partyIdx = colOffset
                Do While partyIdx < partyNo
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowNetSale(partyIdx)), "########0.00")
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset + 1) = Format(Val(rowOnAmt(partyIdx)), "########0.00")
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset + 2) = Format(Val(rowTax(partyIdx)), "########0.00")
                    rowTaxTotal = rowTaxTotal + CDbl(Format(Val(rowTax(partyIdx)), "########0.00"))
                    rowOnAmtTotal = rowOnAmtTotal + CDbl(Format(Val(rowOnAmt(partyIdx)), "########0.00"))
                    partyIdx = partyIdx + 1
                    colOffset = colOffset + 3
                Loop
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowOnAmtTotal), "########0.00")
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowTaxTotal), "########0.00")

                noOfCase = 0
                caseText = ""
                noOfCase = rsProduct.Fields("noofcase").Value
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = CaseConv(noOfCase, ss, 0)
                caseText = myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset)
                totCaseQty = totCaseQty + Val(Microsoft.VisualBasic.Left(caseText, InStr(caseText, "-") - 1))
                totCaseFree = totCaseFree + Val(Microsoft.VisualBasic.Mid(caseText, InStr(caseText, "-") + 1))
                totOnAmtAll = totOnAmtAll + rowOnAmtTotal
                totTaxAll = totTaxAll + rowTaxTotal
                rowOnAmtTotal = 0
                rowTaxTotal = 0

                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = prodDetail
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowCgst), "########0.00")
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowSgst), "########0.00")
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowIgst), "########0.00")
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = Format(Val(rowCess), "########0.00")
                colOffset = colOffset + 1
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = rsProduct.Fields("PRODPACK").Value
                colOffset = colOffset + 1
                If UCase(rsProduct.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "Goods"
                Else
                    If UCase(rsProduct.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "Service"
                    End If
                End If
                colOffset = colOffset + 1
                category = ""
                If rsProduct.Fields("gstProdCategory").Value = "2" Then
                    category = "NIL RATED"
                Else
                    If rsProduct.Fields("gstProdCategory").Value = "3" Then
                        category = "EXEMPTED"
                    Else
                        If rsProduct.Fields("gstProdCategory").Value = "4" Then
                            category = "NONE GST"
                        Else
                            If rsProduct.Fields("gstProdCategory").Value = "5" Then
                                category = "ZERO RATED"
                            Else
                                category = "GST APPLICABLE"
                            End If
                        End If
                    End If
                End If
                myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = category
                colOffset = colOffset + 1
                If Val(rsProduct.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "True"
                Else
                    If Val(rsProduct.Fields("ITC").Value) = 2 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "False"
                    End If
                End If

                colOffset = colOffset + 1
                If Val(rsProduct.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "False"
                Else
                    If Val(rsProduct.Fields("DEEMEDEXPORT").Value) = 1 Then
                        myform.MSHFlexGrid1.TextMatrix(rowNo, startCol + colOffset) = "True"
                    End If
                End If
                myform.MSHFlexGrid1.TextMatrix(rowNo, unitCol) = rsProduct.Fields("unitname").Value.ToString
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                rowNo = rowNo + 1
            End If
            rsProduct.MoveNext()

        End While
        For sizeCol = 0 To 12
            myform.MSHFlexGrid1.row = rowNo + 2
            myform.MSHFlexGrid1.col = sizeCol
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 0) = "Total"
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 1) = rowNo - 1
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 3) = Format(Val(totalQty), "########0.0##")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 4) = Format(Val(totalFree), "########0.0##")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 5) = Format(Val(totalRepl), "########0.0##")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 6) = Format(Val(totalAmt), "########0.00")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 7) = Format(Val(totalDisc), "########0.00")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 8) = Format(Val(totalNetAmt), "########0.00")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 9) = Format(Val(totalFreeValue), "########0.00")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 10) = Format(Val(totalCrQty), "########0.0##")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 11) = Format(Val(totalCrAmt), "########0.00")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 12) = Format(Val(totalLessCrQty), "########0.0##")
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, 13) = Format(Val(totalLessCrAmt), "########0.00")


        If rsParty.RecordCount > 0 Then
            rsParty.MoveFirst()
        End If
        colOffset = 1
        partyIdx = 1
        While rsParty.EOF = False
            myform.MSHFlexGrid1.row = rowNo + 2
            myform.MSHFlexGrid1.col = startCol + colOffset
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totNetSale(partyIdx)), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset + 1) = Format(Val(totOnAmt(partyIdx)), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset + 2) = Format(Val(totTax(partyIdx)), "########0.00")
            rsParty.MoveNext()
            colOffset = colOffset + 3
            partyIdx = partyIdx + 1
        End While
        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totOnAmtAll), "########0.00")
        colOffset = colOffset + 1

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totTaxAll), "########0.00")
        colOffset = colOffset + 1

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = totCaseQty & "-" & totCaseFree
        colOffset = colOffset + 2

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totCgst), "########0.00")
        colOffset = colOffset + 1

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totSgst), "########0.00")
        colOffset = colOffset + 1

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totIgst), "########0.00")
        colOffset = colOffset + 1

        myform.MSHFlexGrid1.row = rowNo + 2
        myform.MSHFlexGrid1.col = startCol + colOffset
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(rowNo + 2, startCol + colOffset) = Format(Val(totCess), "########0.00")

        colOffset = colOffset + 1
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.MSHFlexGrid1.TextMatrix(rowNo + 4, 1) = "Total (Less Cr. Amount)"
        myform.MSHFlexGrid1.TextMatrix(rowNo + 4, 13) = Format(Val(totalNetAmt) - Val(totalCrAmt), "########0.00")
        myform.MSHFlexGrid1.ColPosition(unitCol) = 4
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        pmsCloseProcess(processId)


        If conn.State = 1 Then conn.Close()


    End Sub

End Class
