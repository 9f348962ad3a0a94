Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADODB

Partial Public Class ReportEssNet

    Public Sub MR_QuotationSalePack_OLD11012018(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal P_RTYPE As Integer, ByVal QTYPE As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next

        Dim cn As New ADODB.Connection

        cn.Open(constring)

        Dim nowprocess, srno As Integer
        Dim str1 As String
        Dim Query As String
        Dim temp, temp1, temp2 As String
        Dim tempinvno, tempinvno1 As String
        Dim QR_QTY As Object
        Dim cnt As Integer
        Dim rcnt1, rno As Long
        Dim rsInvoiceCom As New ADODB.Recordset

        myform.Label3.text = "Quotation Vs Sale / Pack "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotation Vs Sale / Pack  Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            If QTYPE = 1 Then
                .MSHFlexGrid1.Cols = 15
            Else
                .MSHFlexGrid1.Cols = 14
            End If
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1


            .MSHFlexGrid1.set_TextMatrix(0, 0, "QR NO")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "QR DATE")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "QR QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 3, "PRODUCT NAME")

            .MSHFlexGrid1.set_TextMatrix(0, 4, "MRO")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "MRO DATE")
            .MSHFlexGrid1.set_TextMatrix(0, 6, "MRO QTY")

            .MSHFlexGrid1.set_TextMatrix(0, 7, "SRO")
            .MSHFlexGrid1.set_TextMatrix(0, 8, "SRO DATE")
            .MSHFlexGrid1.set_TextMatrix(0, 9, "SRO QTY")

            .MSHFlexGrid1.set_TextMatrix(0, 10, "INV TYPE")
            .MSHFlexGrid1.set_TextMatrix(0, 11, "INVNO")
            .MSHFlexGrid1.set_TextMatrix(0, 12, "INVDATE")

            If QTYPE = 1 Then
                .MSHFlexGrid1.set_TextMatrix(0, 13, "ISSUE QTY")
                .MSHFlexGrid1.set_TextMatrix(0, 14, "PENDING")

            Else
                If QTYPE = 2 Then
                    .MSHFlexGrid1.set_TextMatrix(0, 13, "ISSUE QTY")
                Else
                    If QTYPE = 3 Then
                        .MSHFlexGrid1.set_TextMatrix(0, 13, "PENDING")
                    End If
                End If
            End If

            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColWidth(0, 1200)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)


            ' QR DATE
            .MSHFlexGrid1.set_ColWidth(1, 1500)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            ' QR QTY
            .MSHFlexGrid1.set_ColWidth(2, 1200)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
            ' PRODUCT NAME
            .MSHFlexGrid1.set_ColWidth(3, 2500)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            ' MRO
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            ' MRO DATE
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
            ' MRO QTY
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            ' SRO
            .MSHFlexGrid1.set_ColWidth(7, 1500)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
            ' SRO DATE
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            .MSHFlexGrid1.set_ColAlignment(8, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 1)
            ' SRO QTY
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
            ' INV TYPE
            .MSHFlexGrid1.set_ColWidth(10, 1500)
            .MSHFlexGrid1.set_ColAlignment(10, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
            ' INVNO
            .MSHFlexGrid1.set_ColWidth(11, 1500)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
            ' INVDATE

            .MSHFlexGrid1.set_ColWidth(12, 1500)
            .MSHFlexGrid1.set_ColAlignment(12, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(12, 1)

            If QTYPE = 1 Then
                ' ISSUE QTY
                .MSHFlexGrid1.set_ColWidth(13, 1200)
                .MSHFlexGrid1.set_ColAlignment(13, 7)
                .MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
                ' PENDING
                .MSHFlexGrid1.set_ColWidth(14, 1200)
                .MSHFlexGrid1.set_ColAlignment(14, 7)
                .MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
            Else
                ' ISSUE QTY / PENDING
                .MSHFlexGrid1.set_ColWidth(13, 1200)
                .MSHFlexGrid1.set_ColAlignment(13, 7)
                .MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
            End If

            If P_RTYPE = 1 Then

                If QTYPE = 1 Then

                    Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"

                Else
                    If QTYPE = 2 Then
                        Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"

                    Else
                        If QTYPE = 3 Then
                            Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],SALE.TYPE AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,SALE.SERIESNAME,SALE.CSNO"
                        End If
                    End If
                End If

            Else
                If P_RTYPE = 2 Then
                    If QTYPE = 1 Then
                        Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"

                    Else
                        If QTYPE = 2 Then
                            Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
                        Else
                            If QTYPE = 3 Then
                                Query = "select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND PACKDETAIL.QUANTITY AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) ORDER BY QUOTATION.INVDATE,QUOTATION.SERIESNAME,QUOTATION.CSNO,PACK.SERIESNAME,PACK.CSNO"
                            End If
                        End If
                    End If
                Else
                    If P_RTYPE = 3 Then
                        If QTYPE = 1 Then
                            Dim Query3, Query4 As Object
                            Query3 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                            Query4 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "

                            Query = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & Query3 & " UNION ALL " & Query4 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
                        Else
                            If QTYPE = 2 Then
                                Dim Query3, Query4 As Object
                                Query3 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                                Query4 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATIONDETAIL.ReleaseQty > 0 AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "

                                Query = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & Query3 & " UNION ALL " & Query4 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"
                            Else
                                If QTYPE = 3 Then
                                    Dim Query3, Query4 As Object
                                    Query3 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'SALE' AS [INV TYPE],SALE.INVNO,SALE.INVDATE,SALEDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,SALE.SERIESNAME,SALE.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN SALE ON QUOTATION.LRNO=SALE.LRNO)LEFT JOIN SALEDETAIL ON SALE.INVNO=SALEDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE QUOTATIONDETAIL.quantity >QUOTATIONDETAIL.ReleaseQty AND  QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "
                                    Query4 = " select QUOTATION.INVNO AS QRNO,QUOTATION.INVDATE AS [QR DATE],QUOTATION.NOFCASES AS [QR QTY],PRODUCT.PNAME AS [PRODUCT NAME],QUOTATION.challanno AS [MRO],QUOTATION.challandate AS [MRO DATE],QUOTATION.BANK AS [MRO QTY],QUOTATION.ORDERNO AS [SRO],QUOTATION.ORDERDATE AS [SRO DATE],QUOTATION.SORDERBY AS [SRO QTY],'PACK' AS [INV TYPE],PACK.INVNO,PACK.INVDATE,PACKDETAIL.QUANTITY AS QTY,QUOTATION.SERIESNAME AS SNAME,QUOTATION.CSNO AS QCSNO,PACK.SERIESNAME,PACK.CSNO FROM (((QUOTATION LEFT JOIN QUOTATIONDETAIL ON QUOTATION.INVNO=QUOTATIONDETAIL.INVNO) LEFT JOIN PACK ON QUOTATION.LRNO=PACK.LRNO)LEFT JOIN PACKDETAIL ON PACK.INVNO=PACKDETAIL.INVNO)LEFT JOIN PRODUCT ON QUOTATIONDETAIL.PNO1=PRODUCT.PNO1 WHERE PACKDETAIL.QUANTITY AND QUOTATIONDETAIL.quantity > QUOTATIONDETAIL.ReleaseQty AND QUOTATION.INVNO IN(" & P_TCOM & ") AND Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  AND QUOTATION.NOFCASES>0 AND (QUOTATION.INVNO<>'' OR QUOTATION.INVNO<>NULL ) "

                                    Query = "select QRNO,[QR DATE],[QR QTY],[PRODUCT NAME],[MRO],[MRO DATE],[MRO QTY],[SRO],[SRO DATE],[SRO QTY],[INV TYPE],INVNO,INVDATE, QTY,SNAME,QCSNO,SERIESNAME,CSNO FROM (" & Query3 & " UNION ALL " & Query4 & ")  ORDER BY [QR DATE],SNAME,QCSNO,[INV TYPE],INVDATE,SERIESNAME,CSNO"

                                End If
                            End If
                        End If


                    End If

                End If

            End If
        End With

        rsInvoiceCom = Nothing
        rsInvoiceCom = New ADODB.Recordset
        rsInvoiceCom.Open(Query, cn, 3, -1)

        cnt = 1

        If rsInvoiceCom.RecordCount > 0 Then

            rsInvoiceCom.MoveFirst()

            temp2 = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value

            rcnt1 = rsInvoiceCom.RecordCount

            Do While rsInvoiceCom.EOF = False

                If letterformat = 0 Then
                    nowprocess = rsInvoiceCom.AbsolutePosition
                    rno = nowprocess
                    str1 = "Quotation Vs Sale Pack " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(rno) = 1 Then
                        srno = pmsSetProcess("Please Wait !!! Preparing Report.....", str1)
                    Else
                        If pmsProcessStatus(srno, str1) = True Then
                            Exit Do
                        End If
                    End If
                End If

                temp = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("QR DATE").Value

                If temp <> temp1 Then

                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 0, rsInvoiceCom.Fields("QRNO").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 1, rsInvoiceCom.Fields("QR DATE").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 2, Format(Val(rsInvoiceCom.Fields("QR QTY").Value), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 3, rsInvoiceCom.Fields("PRODUCT NAME").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 4, rsInvoiceCom.Fields("MRO").Value)

                    If IsDBNull(rsInvoiceCom.Fields("MRO DATE").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 5, rsInvoiceCom.Fields("MRO DATE").Value)
                    End If
                    If IsDBNull(rsInvoiceCom.Fields("MRO QTY").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 6, Format(Val(rsInvoiceCom.Fields("MRO QTY").Value), "######0.00"))
                    End If
                    If IsDBNull(rsInvoiceCom.Fields("SRO").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 7, rsInvoiceCom.Fields("SRO").Value)
                    End If
                    If IsDBNull(rsInvoiceCom.Fields("SRO DATE").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 8, rsInvoiceCom.Fields("SRO DATE").Value)
                    End If
                    If IsDBNull(rsInvoiceCom.Fields("SRO QTY").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 9, Format(Val(rsInvoiceCom.Fields("SRO QTY").Value), "######0.00"))
                    End If

                    QR_QTY = rsInvoiceCom.Fields("QR QTY").Value

                End If

                temp1 = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("QR DATE").Value

                If IsDBNull(rsInvoiceCom.Fields("INV TYPE").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 10, rsInvoiceCom.Fields("INV TYPE").Value)
                    If IsDBNull(rsInvoiceCom.Fields("INVNO").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 11, rsInvoiceCom.Fields("INVNO").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 11, "-")
                    End If
                    If IsDBNull(rsInvoiceCom.Fields("INVDATE").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 12, rsInvoiceCom.Fields("INVDATE").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 12, "-")
                    End If

                    tempinvno = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value & "" & rsInvoiceCom.Fields("SERIESNAME").Value & "" & rsInvoiceCom.Fields("invno").Value

                    If tempinvno <> tempinvno1 Then
                        If QTYPE = 1 Then
                            If (IsDBNull(rsInvoiceCom.Fields("QTY").Value) = False) Then
                                myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, 13).ToString) + rsInvoiceCom.Fields("QTY").Value), "#####0.00"))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, 13).ToString) + 0.0), "#####0.00"))
                            End If
                            temp = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value
                            If temp = temp2 Then
                                QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                                If QR_QTY > 0 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 14, Format(QR_QTY, "########0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 14, "0.00")
                                End If
                            Else
                                QR_QTY = rsInvoiceCom.Fields("QR QTY").Value
                                QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                                If QR_QTY > 0 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 14, Format(QR_QTY, "########0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 14, "0.00")
                                End If
                            End If

                            temp2 = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value

                        Else
                            If QTYPE = 2 Then
                                If (IsDBNull(rsInvoiceCom.Fields("QTY").Value) = False) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, 13).ToString) + rsInvoiceCom.Fields("QTY").Value), "#####0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, 13).ToString) + 0.0), "#####0.00"))
                                End If
                            Else
                                If QTYPE = 3 Then
                                    temp = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value
                                    If temp = temp2 Then
                                        QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                                        If QR_QTY > 0 Then
                                            myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((QR_QTY), "########0.00"))
                                        Else
                                            myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, "0.00")
                                        End If
                                    Else
                                        QR_QTY = rsInvoiceCom.Fields("QR QTY").Value
                                        QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                                        If QR_QTY > 0 Then
                                            myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format((QR_QTY), "########0.00"))
                                        Else
                                            myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, "0.00")
                                        End If
                                    End If
                                    temp2 = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value
                                End If
                            End If
                        End If

                        cnt = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    Else
                        If QTYPE = 2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt - 1, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt - 1, 13).ToString) + Val(rsInvoiceCom.Fields("QTY").Value.ToString)), "#####0.00"))
                        ElseIf QTYPE = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt - 1, 13, Format((Val(myform.MSHFlexGrid1.get_TextMatrix(cnt - 1, 13).ToString) + Val(rsInvoiceCom.Fields("QTY").Value.ToString)), "#####0.00"))
                            QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                            myform.MSHFlexGrid1.set_TextMatrix(cnt - 1, 14, Format(IIf(QR_QTY > 0, QR_QTY, 0), "########0.00"))
                        ElseIf QTYPE = 3 Then
                            QR_QTY = QR_QTY - Val(rsInvoiceCom.Fields("qty").Value.ToString)
                            myform.MSHFlexGrid1.set_TextMatrix(cnt - 1, 13, Format(IIf(QR_QTY > 0, QR_QTY, 0), "########0.00"))
                        End If
                    End If

                    tempinvno1 = rsInvoiceCom.Fields("QRNO").Value & "" & rsInvoiceCom.Fields("INV TYPE").Value & "" & rsInvoiceCom.Fields("SERIESNAME").Value & "" & rsInvoiceCom.Fields("invno").Value

                Else

                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 10, "SALE/PACK")
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 11, "-")
                    myform.MSHFlexGrid1.set_TextMatrix(cnt, 12, "-")

                    If QTYPE = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, "-")
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, 14, Format(Val(rsInvoiceCom.Fields("QR QTY").Value.ToString), "########0.00"))
                    Else

                        If QTYPE = 2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, "-")
                        Else
                            If QTYPE = 3 Then
                                myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format(Val(rsInvoiceCom.Fields("QR QTY").Value.ToString), "########0.00"))
                            End If
                        End If
                    End If

                    cnt = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1


                End If

                rsInvoiceCom.MoveNext()

            Loop

        End If

        If Not IsNothing(rsInvoiceCom) Then
            If rsInvoiceCom.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsInvoiceCom.Close()
            End If
            rsInvoiceCom = Nothing
        End If

        Call pmsCloseProcess(srno)

        myform = Nothing
        cn.Close()
        rsInvoiceCom = Nothing
        GC.Collect()

    End Sub

End Class
