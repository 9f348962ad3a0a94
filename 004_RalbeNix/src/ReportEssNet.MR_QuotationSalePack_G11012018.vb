Imports ADODB

Partial Public Class ReportEssNet

    Public Sub MR_QuotationSalePack_G11012018(ByVal myform As Object, ByVal constring As String, _
    ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, _
    ByVal P_TCOM As Object, ByVal P_RTYPE As Integer, ByVal QTYPE As Integer, _
    ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", _
    Optional ByVal letterformat As Integer = 0)

        On Error Resume Next

        Dim Conn As New ADODB.Connection
        Conn.Open(constring)

        Dim str, str1 As Object, str2 As String
        Dim P As Integer
        Dim cnt As Long
        Dim PName As String
        Dim SqlStr As String
        Dim QR_D As String = ""
        Dim str4 As String = ""
        Dim ScrollQty As Object
        Dim InvType As String
        Dim inv_typ As String = ""
        Dim InvKey As String
        Dim iSort As Integer
        Dim iSno As Integer
        Dim records As Long
        Dim RSTemp As New ADODB.Recordset
        myform.Label3.text = "Quotation Vs Sale / Pack "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotation Vs Sale / Pack  Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Dim ff = myform
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        If QTYPE = 1 Then
            ff.MSHFlexGrid1.Cols = 15
        Else
            ff.MSHFlexGrid1.Cols = 14
        End If
        ff.MSHFlexGrid1.Rows = 2
        ff.MSHFlexGrid1.FixedRows = 1
        ff.MSHFlexGrid1.TextMatrix(0, 0) = "QR NO"
        ff.MSHFlexGrid1.TextMatrix(0, 1) = "QR DATE"
        ff.MSHFlexGrid1.TextMatrix(0, 2) = "QR QTY"
        ff.MSHFlexGrid1.TextMatrix(0, 3) = "PRODUCT NAME"
        ff.MSHFlexGrid1.TextMatrix(0, 4) = "MRO"
        ff.MSHFlexGrid1.TextMatrix(0, 5) = "MRO DATE"
        ff.MSHFlexGrid1.TextMatrix(0, 6) = "MRO QTY"
        ff.MSHFlexGrid1.TextMatrix(0, 7) = "SRO"
        ff.MSHFlexGrid1.TextMatrix(0, 8) = "SRO DATE"
        ff.MSHFlexGrid1.TextMatrix(0, 9) = "SRO QTY"
        ff.MSHFlexGrid1.TextMatrix(0, 10) = "INV TYPE"
        ff.MSHFlexGrid1.TextMatrix(0, 11) = "INVNO"
        ff.MSHFlexGrid1.TextMatrix(0, 12) = "INVDATE"
        If QTYPE = 1 Then
            ff.MSHFlexGrid1.TextMatrix(0, 13) = "ISSUE QTY"
            ff.MSHFlexGrid1.TextMatrix(0, 14) = "PENDING"
        Else
            If QTYPE = 2 Then
                ff.MSHFlexGrid1.TextMatrix(0, 13) = "ISSUE QTY"
            Else
                If QTYPE = 3 Then
                    ff.MSHFlexGrid1.TextMatrix(0, 13) = "PENDING"
                End If
            End If
        End If

        ff.MSHFlexGrid1.ColAlignmentFixed(0) = 1

        ff.MSHFlexGrid1.ColWidth(0) = 1200

        ff.MSHFlexGrid1.ColAlignment(0) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(0) = 1

        ff.MSHFlexGrid1.ColWidth(1) = 1500

        ff.MSHFlexGrid1.ColAlignment(1) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(1) = 1

        ff.MSHFlexGrid1.ColWidth(2) = 1200

        ff.MSHFlexGrid1.ColAlignment(2) = 7
        ff.MSHFlexGrid1.ColAlignmentfixed(2) = 7

        ff.MSHFlexGrid1.ColWidth(3) = 2500

        ff.MSHFlexGrid1.ColAlignment(3) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(3) = 1

        ff.MSHFlexGrid1.ColWidth(4) = 1500

        ff.MSHFlexGrid1.ColAlignment(4) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(4) = 1

        ff.MSHFlexGrid1.ColWidth(5) = 1500

        ff.MSHFlexGrid1.ColAlignment(5) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(5) = 1

        ff.MSHFlexGrid1.ColWidth(6) = 1200

        ff.MSHFlexGrid1.ColAlignment(6) = 7
        ff.MSHFlexGrid1.ColAlignmentfixed(6) = 7

        ff.MSHFlexGrid1.ColWidth(7) = 1500

        ff.MSHFlexGrid1.ColAlignment(7) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(7) = 1

        ff.MSHFlexGrid1.ColWidth(8) = 1500

        ff.MSHFlexGrid1.ColAlignment(8) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(8) = 1

        ff.MSHFlexGrid1.ColWidth(9) = 1200

        ff.MSHFlexGrid1.ColAlignment(9) = 7
        ff.MSHFlexGrid1.ColAlignmentfixed(9) = 7

        ff.MSHFlexGrid1.ColWidth(10) = 1500

        ff.MSHFlexGrid1.ColAlignment(10) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(10) = 1

        ff.MSHFlexGrid1.ColWidth(11) = 1500

        ff.MSHFlexGrid1.ColAlignment(11) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(11) = 1

        ff.MSHFlexGrid1.ColWidth(12) = 1500

        ff.MSHFlexGrid1.ColAlignment(12) = 1
        ff.MSHFlexGrid1.ColAlignmentfixed(12) = 1


        If QTYPE = 1 Then
            ff.MSHFlexGrid1.ColWidth(13) = 1200

            ff.MSHFlexGrid1.ColAlignment(13) = 7
            ff.MSHFlexGrid1.ColAlignmentfixed(13) = 7

            ff.MSHFlexGrid1.ColWidth(14) = 1200

            ff.MSHFlexGrid1.ColAlignment(14) = 7
            ff.MSHFlexGrid1.ColAlignmentfixed(14) = 7
        Else
            ff.MSHFlexGrid1.ColWidth(13) = 1200

            ff.MSHFlexGrid1.ColAlignment(13) = 7
            ff.MSHFlexGrid1.ColAlignmentfixed(13) = 7
        End If


        If P_RTYPE = 1 Then
            If QTYPE = 1 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            ElseIf QTYPE = 2 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            ElseIf QTYPE = 3 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
            End If
        ElseIf P_RTYPE = 2 Then
            If QTYPE = 1 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            ElseIf QTYPE = 2 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            ElseIf QTYPE = 3 Then
                SqlStr = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
            End If
        ElseIf P_RTYPE = 3 Then
            If QTYPE = 1 Then
                str = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                str1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                SqlStr = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & str & " UNION ALL " & str1 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
            Else
                If QTYPE = 2 Then
                    str = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                    str1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                    SqlStr = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & str & " UNION ALL " & str1 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
                Else
                    If QTYPE = 3 Then
                        str = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity >QUOTATIONDETAIL.ReleaseQty AND  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                        str1 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                        SqlStr = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & str & " UNION ALL " & str1 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
                    End If
                End If
            End If
        End If
        RSTemp = Nothing
        RSTemp = New ADODB.Recordset
        RSTemp.Open(SqlStr, Conn, ADODB.CursorTypeEnum.adOpenStatic)
        iSno = 1
        If RSTemp.RecordCount > 0 Then
            RSTemp.MoveFirst()
            str2 = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value
            records = RSTemp.RecordCount
            Do While Not RSTemp.EOF
                If letterformat = 0 Then
                    P = RSTemp.AbsolutePosition
                    cnt = P
                    PName = "Quotation Vs Sale Pack From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(cnt) = 1 Then
                        iSort = pmsSetProcess("Please Wait !!! Preparing Report.....", PName)
                    Else
                        If pmsProcessStatus(iSort, PName) = True Then
                            RSTemp.Close()
                            Conn.Close()
                            Exit Sub
                        End If
                    End If
                End If
                str4 = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("QR DATE").Value
                If str4 <> QR_D Then
                    ff.MSHFlexGrid1.TextMatrix(iSno, 0) = RSTemp.Fields("QRNO").Value
                    ff.MSHFlexGrid1.TextMatrix(iSno, 1) = RSTemp.Fields("QR DATE").Value
                    ff.MSHFlexGrid1.TextMatrix(iSno, 2) = Format(Val(RSTemp.Fields("QR QTY").Value), "########0.00")
                    ff.MSHFlexGrid1.TextMatrix(iSno, 3) = RSTemp.Fields("PRODUCT NAME").Value
                    ff.MSHFlexGrid1.TextMatrix(iSno, 4) = RSTemp.Fields("MRO").Value
                    If IsDBNull(RSTemp.Fields("MRO DATE").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 5) = RSTemp.Fields("MRO DATE").Value
                    End If
                    If IsDBNull(RSTemp.Fields("MRO QTY").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 6) = Format(Val(RSTemp.Fields("MRO QTY").Value), "######0.00")
                    End If
                    If IsDBNull(RSTemp.Fields("SRO").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 7) = RSTemp.Fields("SRO").Value
                    End If
                    If IsDBNull(RSTemp.Fields("SRO DATE").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 8) = RSTemp.Fields("SRO DATE").Value
                    End If
                    If IsDBNull(RSTemp.Fields("SRO QTY").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 9) = Format(Val(RSTemp.Fields("SRO QTY").Value), "######0.00")
                    End If
                    ScrollQty = RSTemp.Fields("QR QTY").Value
                End If
                QR_D = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("QR DATE").Value
                If IsDBNull(RSTemp.Fields("INV TYPE").Value) = False Then
                    ff.MSHFlexGrid1.TextMatrix(iSno, 10) = RSTemp.Fields("INV TYPE").Value
                    If IsDBNull(RSTemp.Fields("INVNO").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 11) = RSTemp.Fields("INVNO").Value
                    End If
                    If IsDBNull(RSTemp.Fields("INVDATE").Value) = False Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 12) = RSTemp.Fields("INVDATE").Value
                    End If
                    InvKey = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value & "" & RSTemp.Fields("SERIESNAME").Value & "" & RSTemp.Fields("invno").Value

                    If InvKey <> InvType Then
                        If QTYPE = 1 Then
                            ff.MSHFlexGrid1.TextMatrix(iSno, 13) = Format((Val(ff.MSHFlexGrid1.TextMatrix(iSno, 13).ToString) + Val(RSTemp.Fields("QTY").Value.ToString)), "#####0.00")
                            inv_typ = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value
                            If inv_typ = str2 Then
                                ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                                ff.MSHFlexGrid1.TextMatrix(iSno, 14) = Format(ScrollQty, "########0.00")
                            Else
                                ScrollQty = RSTemp.Fields("QR QTY").Value
                                ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                                ff.MSHFlexGrid1.TextMatrix(iSno, 14) = Format(ScrollQty, "########0.00")
                            End If
                            str2 = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value
                        Else
                            If QTYPE = 2 Then
                                ff.MSHFlexGrid1.TextMatrix(iSno, 13) = Format((Val(ff.MSHFlexGrid1.TextMatrix(iSno, 13).ToString) + Val(RSTemp.Fields("QTY").Value.ToString)), "#####0.00")
                            Else
                                If QTYPE = 3 Then
                                    inv_typ = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value
                                    If inv_typ = str2 Then
                                        ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                                        ff.MSHFlexGrid1.TextMatrix(iSno, 13) = Format(ScrollQty, "########0.00")
                                    Else
                                        ScrollQty = RSTemp.Fields("QR QTY").Value
                                        ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                                        ff.MSHFlexGrid1.TextMatrix(iSno, 13) = Format(ScrollQty, "########0.00")
                                    End If
                                    str2 = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value
                                End If
                            End If
                        End If
                        iSno = ff.MSHFlexGrid1.Rows
                        ff.MSHFlexGrid1.Rows = ff.MSHFlexGrid1.Rows + 1
                    Else
                        If QTYPE = 2 Then
                            ff.MSHFlexGrid1.TextMatrix(iSno - 1, 13) = Format((Val(ff.MSHFlexGrid1.TextMatrix(iSno - 1, 13).ToString) + Val(RSTemp.Fields("QTY").Value.ToString)), "#####0.00")
                        ElseIf QTYPE = 1 Then
                            ff.MSHFlexGrid1.TextMatrix(iSno - 1, 13) = Format((Val(ff.MSHFlexGrid1.TextMatrix(iSno - 1, 13).ToString) + Val(RSTemp.Fields("QTY").Value.ToString)), "#####0.00")
                            ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                            ff.MSHFlexGrid1.TextMatrix(iSno - 1, 14) = Format(ScrollQty, "########0.00")
                        ElseIf QTYPE = 3 Then
                            ScrollQty = ScrollQty - Val(RSTemp.Fields("qty").Value.ToString)
                            ff.MSHFlexGrid1.TextMatrix(iSno - 1, 13) = Format(ScrollQty, "########0.00")
                        End If
                    End If
                    InvType = RSTemp.Fields("QRNO").Value & "" & RSTemp.Fields("INV TYPE").Value & "" & RSTemp.Fields("SERIESNAME").Value & "" & RSTemp.Fields("invno").Value
                Else
                    ff.MSHFlexGrid1.TextMatrix(iSno, 10) = "-"
                    ff.MSHFlexGrid1.TextMatrix(iSno, 11) = "-"
                    ff.MSHFlexGrid1.TextMatrix(iSno, 12) = "-"
                    If QTYPE = 1 Then
                        ff.MSHFlexGrid1.TextMatrix(iSno, 13) = "-"
                        ff.MSHFlexGrid1.TextMatrix(iSno, 14) = Format(Val(RSTemp.Fields("QR QTY").Value.ToString), "########0.00")
                    Else
                        If QTYPE = 2 Then
                            ff.MSHFlexGrid1.TextMatrix(iSno, 13) = "-"
                        Else
                            If QTYPE = 3 Then
                                ff.MSHFlexGrid1.TextMatrix(iSno, 13) = Format(Val(RSTemp.Fields("QR QTY").Value.ToString), "########0.00")
                            End If
                        End If
                    End If
                    iSno = ff.MSHFlexGrid1.Rows
                    ff.MSHFlexGrid1.Rows = ff.MSHFlexGrid1.Rows + 1
                End If
                RSTemp.MoveNext()
            Loop
        End If
        If Not IsNothing(RSTemp) Then
            If RSTemp.State = ADODB.ObjectStateEnum.adStateOpen Then RSTemp.Close()
            RSTemp = Nothing
        End If
        Call pmsCloseProcess(iSort)
        ff = Nothing
        Conn.Close()
        RSTemp = Nothing
        GC.Collect()
    End Sub

End Class
