Partial Public Class ReportEssNet
    Public Sub MR_QuotationSalePack_g17062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal P_RTYPE As Integer, ByVal QTYPE As Integer, ByVal P_TPROD1 As String, ByVal P_TPROD7 As String, ByVal LoginOperator As String, _
                                              Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim e1, e2, e3, e4 As Object
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim wno As Integer
        Dim RNO, CSNO, Y1 As Integer
        Dim SQRY As String
        Dim SUBZONE As String
        Dim CRNO As String
        Dim SORDER As String
        Dim CNO As String
        Dim QTYKEY As String
        Dim LASTQTYKEY As String
        Dim e5 As String
        Dim pid As Integer
        Dim iRow, RowCulminatIve As Integer
        Dim FileOpen As Boolean
        Dim RptHeader As String
        Dim DQTY As New ADODB.Recordset
        Dim RS_Report As New ADODB.Recordset
        Dim sign As Object
        myform.Label3.text = "Quotation Vs Sale / Pack "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotation Vs Sale / Pack  Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Dim f1 As Object
        f1 = myform
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If (QTYPE = 1 Or QTYPE = 3) Then
            f1.MSHFlexGrid1.set_Cols(16)
        Else
            f1.MSHFlexGrid1.set_Cols(15)
        End If
        f1.MSHFlexGrid1.Rows = 2
        f1.MSHFlexGrid1.FixedRows = 1
        CSNO = 0
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "QR NO")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "QR DATE")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "PARTY NAME")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "QR QTY")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "PRODUCT NAME")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "MRO")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "MRO DATE")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "MRO QTY")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "SRO")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "SRO DATE")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "SRO QTY")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "INV TYPE")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "INVNO")
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "INVDATE")
        CSNO = CSNO + 1
        If (QTYPE = 1 Or QTYPE = 3) Then
            f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "ISSUE QTY")
            CSNO = CSNO + 1
            f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "PENDING")
            CSNO = CSNO + 1
        Else
            If QTYPE = 2 Then
                f1.MSHFlexGrid1.set_TextMatrix(0, CSNO, "ISSUE QTY")
                CSNO = CSNO + 1
            End If
        End If
        CSNO = 0
        f1.MSHFlexGrid1.set_ColAlignmentFixed(CSNO, 1)
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 2500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 2500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        f1.MSHFlexGrid1.set_ColWidth(CSNO, 1500)
        f1.MSHFlexGrid1.set_ColAlignment(CSNO, 1)
        f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 1)
        CSNO = CSNO + 1
        If (QTYPE = 1 Or QTYPE = 3) Then
            f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
            f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
            f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
            CSNO = CSNO + 1
            f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
            f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
            f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
            CSNO = CSNO + 1
        Else
            f1.MSHFlexGrid1.set_ColWidth(CSNO, 1200)
            f1.MSHFlexGrid1.set_ColAlignment(CSNO, 7)
            f1.MSHFlexGrid1.set_ColAlignmentfixed(CSNO, 7)
            CSNO = CSNO + 1
        End If
        RptHeader = ""
        SQRY = ""
        If P_RTYPE = 1 Then
            If QTYPE = 1 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            ElseIf QTYPE = 2 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and SALEDETAIL.quantity > 0 AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            ElseIf QTYPE = 3 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty) AND    QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            End If
        ElseIf P_RTYPE = 2 Then
            If QTYPE = 1 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            ElseIf QTYPE = 2 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and PACKDETAIL.quantity > 0  AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            ElseIf QTYPE = 3 Then
                SQRY = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.PackReleaseQty )  AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            End If
        ElseIf P_RTYPE = 3 Then
            If QTYPE = 1 Then
                e1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                e2 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                SQRY = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO,PCODE,PNAME FROM (" & e1 & " UNION ALL " & e2 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
            ElseIf QTYPE = 2 Then
                e1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and SALEDETAIL.quantity > 0 AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                e2 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and PACKDETAIL.quantity > 0 AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                SQRY = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO,PCODE,PNAME FROM (" & e1 & " UNION ALL " & e2 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
            ElseIf QTYPE = 3 Then
                e1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty and QUOTATIONDETAIL.ReleaseQty <>0) AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                e2 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.PackReleaseQty and QUOTATIONDETAIL.PackReleaseQty<>0) AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "

                e3 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],'-' as INVNO,'-' as INVDATE,'0.00' AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,'' as SERIESNAME,'' as CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.INVNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.ReleaseQty=0 and QUOTATIONDETAIL.PackReleaseQty<>0) AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                e4 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],'-' as INVNO,'-' as INVDATE,'0.00' AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,'' as SERIESNAME,'' as CSNO,PARTY.PCODE,PARTY.PNAME FROM ((((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.INVNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.ReleaseQty<>0 and QUOTATIONDETAIL.PackReleaseQty=0) AND   QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                e5 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATIONDETAIL.QUANTITY AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE/PACK' AS [INV TYPE],'-' as INVNO,'-' as INVDATE,'0.00' AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,'' as SERIESNAME,'' as CSNO,PARTY.PCODE,PARTY.PNAME FROM ((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1)LEFT JOIN PARTY ON QUOTATION.PCODE=PARTY.PCODE WHERE QUOTATION.pcode in(" & P_TPROD1 & ") and QUOTATIONDETAIL.pno1 in(" & P_TPROD7 & ") and (QUOTATIONDETAIL.ReleaseQty=0 and QUOTATIONDETAIL.PackReleaseQty=0) AND (QUOTATION.LRNO<>'' OR QUOTATION.LRNO<>NULL)  AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATIONDETAIL.QUANTITY>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                SQRY = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO,PCODE,PNAME FROM (" & e1 & " UNION all" & e2 & " UNION all" & e3 & " UNION all" & e4 & " UNION all" & e5 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
            End If
        End If

        If SQRY <> "" Then
            RS_Report = Nothing
            RS_Report = New ADODB.Recordset
            RS_Report.Open(SQRY, cn, 3)
        End If
        iRow = 1
        If RS_Report.RecordCount > 0 Then
            RS_Report.MoveFirst()
            LASTQTYKEY = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("INV TYPE").Value
            Dim CNT As Long
            CNT = RS_Report.RecordCount
            While Not RS_Report.EOF
                If letterformat = 0 Then
                    Y1 = RS_Report.AbsolutePosition
                    Dim Rcd As Long
                    Rcd = Y1

                    RptHeader = "Quotation Vs Sale Pack From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(Rcd) = 1 Then

                        pid = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", RptHeader)
                    Else
                        FileOpen = SK_ModGlobal.pmsProcessStatus(pid, RptHeader)
                        If FileOpen = True Then
                            RS_Report.Close()
                            cn.Close()
                            Exit Sub
                        End If
                    End If
                End If

                CSNO = 0
                SORDER = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("QR DATE").Value
                If SORDER <> CRNO Then

                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("QRNO").Value)
                    CSNO = CSNO + 1
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("QR DATE").Value)
                    CSNO = CSNO + 1
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("pname").Value)
                    CSNO = CSNO + 1
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(RS_Report.Fields("QR QTY").Value), "########0.00"))
                    CSNO = CSNO + 1
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("PRODUCT NAME").Value)
                    CSNO = CSNO + 1
                    If Not IsDBNull(RS_Report.Fields("MRO").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("MRO").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("MRO DATE").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("MRO DATE").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("MRO QTY").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(RS_Report.Fields("MRO QTY").Value), "######0.00"))
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("SRO").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("SRO").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("SRO DATE").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("SRO DATE").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("SRO QTY").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(RS_Report.Fields("SRO QTY").Value), "######0.00"))
                        CSNO = CSNO + 1
                    End If
                    sign = RS_Report.Fields("QR QTY").Value
                End If

                CRNO = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("QR DATE").Value
                CSNO = 11
                If Not IsDBNull(RS_Report.Fields("INV TYPE").Value) Then
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("INV TYPE").Value)
                    CSNO = CSNO + 1
                    If Not IsDBNull(RS_Report.Fields("INVNO").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("INVNO").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "-")
                        CSNO = CSNO + 1
                    End If
                    If Not IsDBNull(RS_Report.Fields("INVDATE").Value) Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, RS_Report.Fields("INVDATE").Value)
                        CSNO = CSNO + 1
                    Else
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "-")
                        CSNO = CSNO + 1
                    End If
                    SUBZONE = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("INV TYPE").Value & "" & RS_Report.Fields("SERIESNAME").Value & "" & RS_Report.Fields("invno").Value

                    If SUBZONE <> CNO Then
                        If QTYPE = 1 Or QTYPE = 3 Then
                            If Not IsDBNull(RS_Report.Fields("QTY").Value) Then
                                f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(f1.MSHFlexGrid1.get_TextMatrix(iRow, CSNO).ToString) + RS_Report.Fields("QTY").Value, "#####0.00"))
                                CSNO = CSNO + 1
                            Else
                                f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format((Val(f1.MSHFlexGrid1.get_TextMatrix(iRow, CSNO).ToString) + 0), "#####0.00"))
                                CSNO = CSNO + 1
                            End If
                            QTYKEY = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("INV TYPE").Value
                            If QTYKEY = LASTQTYKEY Then
                                sign = sign - Val(RS_Report.Fields("qty").Value.ToString)
                                If (sign > 0) Then
                                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(sign, "########0.00"))
                                    CSNO = CSNO + 1
                                Else
                                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "0.00")
                                    CSNO = CSNO + 1
                                End If
                            Else
                                sign = RS_Report.Fields("QR QTY").Value
                                sign = sign - Val(RS_Report.Fields("qty").Value.ToString)
                                If (sign > 0) Then
                                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(sign, "########0.00"))
                                    CSNO = CSNO + 1
                                Else
                                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "0.00")
                                    CSNO = CSNO + 1
                                End If
                            End If
                            LASTQTYKEY = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("INV TYPE").Value
                        ElseIf QTYPE = 2 Then
                            If Not IsDBNull(RS_Report.Fields("QTY").Value) Then
                                f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(f1.MSHFlexGrid1.get_TextMatrix(iRow, CSNO).ToString) + RS_Report.Fields("QTY").Value, "#####0.00"))
                                CSNO = CSNO + 1
                            Else
                                f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format((Val(f1.MSHFlexGrid1.get_TextMatrix(iRow, CSNO).ToString) + 0), "#####0.00"))
                                CSNO = CSNO + 1
                            End If
                        End If
                        iRow = f1.MSHFlexGrid1.Rows
                        f1.MSHFlexGrid1.Rows = f1.MSHFlexGrid1.Rows + 1
                    Else
                        If QTYPE = 2 Then
                            f1.MSHFlexGrid1.set_TextMatrix(iRow - 1, CSNO, Format(Val(f1.MSHFlexGrid1.get_TextMatrix(iRow - 1, CSNO).ToString) + Val(RS_Report.Fields("QTY").Value.ToString), "#####0.00"))
                            CSNO = CSNO + 1
                        ElseIf QTYPE = 1 Or QTYPE = 3 Then
                            f1.MSHFlexGrid1.set_TextMatrix(iRow - 1, CSNO, Format(Val(f1.MSHFlexGrid1.get_TextMatrix(iRow - 1, CSNO).ToString) + Val(RS_Report.Fields("QTY").Value.ToString), "#####0.00"))
                            sign = sign - Val(RS_Report.Fields("qty").Value.ToString)
                            f1.MSHFlexGrid1.set_TextMatrix(iRow - 1, CSNO + 1, Format(IIf(sign > 0, sign, 0), "########0.00"))
                        End If
                    End If
                    CNO = RS_Report.Fields("QRNO").Value & "" & RS_Report.Fields("INV TYPE").Value & "" & RS_Report.Fields("SERIESNAME").Value & "" & RS_Report.Fields("invno").Value

                Else
                    If P_RTYPE = 3 Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "SALE/PACK")
                        CSNO = CSNO + 1
                    ElseIf P_RTYPE = 2 Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "PACK")
                        CSNO = CSNO + 1
                    ElseIf P_RTYPE = 1 Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "SALE")
                        CSNO = CSNO + 1
                    End If
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "-")

                    CSNO = CSNO + 1
                    f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "-")
                    CSNO = CSNO + 1
                    If QTYPE = 1 Or QTYPE = 3 Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "0.00")
                        CSNO = CSNO + 1
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, Format(Val(RS_Report.Fields("QR QTY").Value.ToString), "########0.00"))
                        CSNO = CSNO + 1
                    ElseIf QTYPE = 2 Then
                        f1.MSHFlexGrid1.set_TextMatrix(iRow, CSNO, "0.00")
                        CSNO = CSNO + 1
                    End If
                    iRow = f1.MSHFlexGrid1.Rows
                    f1.MSHFlexGrid1.Rows = f1.MSHFlexGrid1.Rows + 1
                End If

                RS_Report.MoveNext()

            End While
        End If
        If Not IsNothing(RS_Report) Then

            If RS_Report.State = ADODB.ObjectStateEnum.adStateOpen Then
                RS_Report.Close()
            End If
            RS_Report = Nothing
        End If
        SK_ModGlobal.pmsCloseProcess(pid)
        f1 = Nothing
        cn.Close()
        RS_Report = Nothing
        System.GC.Collect()
    End Sub
End Class
