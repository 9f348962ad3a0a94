Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
    Public Sub PurchaseReportBillCopy_g27062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim objErrLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim Mycon As New ADODB.Connection
        Mycon.Open(constring)
        Dim gtcnn, gtpp, gsdisc, gcdis, gtp, gtf, gtr, gtq, gcinv, gcd, gct, gcn, gca, gq, gcq, gcnn, gpnet, gptot, gpsdis, gpamount As Double
        Dim sno, pcode1, statusmsg, spc, [cstr], pcode2, TYPE, p_spc, strBatchToPrint As String
        Dim ctr As Long
        Dim J As Integer, processcnt As Integer = 0, x As Integer, K As Integer
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3, rs4 As New ADODB.Recordset
        Dim ms_name(26) As String

        [cstr] = "SELECT * From Parameter"
        rs4 = Nothing
        rs4 = New ADODB.Recordset
        rs4.Open([cstr], Mycon, 3, -1)
        strBatchToPrint = rs4.Fields("BatchToPrint").Value
        J = 0
        x = 0
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        ms_name(1) = "REC NO"
        ms_name(2) = "REC DATE"
        ms_name(3) = "INV NO"
        ms_name(4) = "INV DATE"
        ms_name(5) = "COMPANY"
        ms_name(6) = "PRODUCT"
        ms_name(7) = BatchName(constring)
        ms_name(8) = "QTY"
        ms_name(9) = "FREE"
        ms_name(10) = "RPL"
        ms_name(11) = "RATE"
        ms_name(12) = "AMOUNT"
        ms_name(13) = "S DISC"
        ms_name(14) = "TOTAL DISC"
        ms_name(15) = "TAX AMT"
        ms_name(16) = "NET AMT"
        ms_name(17) = "INV AMT"
        ms_name(18) = "MRP"
        ms_name(19) = "S RATE"
        ms_name(20) = "T RATE"
        ms_name(21) = strBatchToPrint
        ms_name(22) = "HSN"
        ms_name(23) = "PRODUCT TYPE"
        ms_name(24) = "PRODUCT CATEGORY"
        ms_name(25) = "ITC"

        gpamount = 0 : gpsdis = 0 : gptot = 0 : gpnet = 0 : gcnn = 0 : gcq = 0
        gq = 0 : gca = 0 : gct = 0 : gcn = 0 : gcd = 0 : gcinv = 0
        gtq = 0 : gtf = 0 : gtr = 0 : gtp = 0 : gtpp = 0 : gtcnn = 0

        If h_cdt1 = cdt1 Then
            h_cdt1 = cdt1
        Else
            h_cdt1 = cdt1
        End If

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        If qtype = 1 Then
            myform.text = "|| Purchase Transfer In Report ||"
            myform.Label3.Text = "Bill By Company [Purchase/Transfer], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ElseIf qtype = 2 Then
            myform.text = "|| Purchase Report ||"
            myform.Label3.Text = "Bill By Company [Purchase], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ElseIf qtype = 3 Then
            myform.text = "|| Transfer In Report ||"
            myform.Label3.Text = "Bill By Company [TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If


        K = 0
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(25)
        myform.MSHFlexGrid1.Fixedrows = 1

        For K = 1 To 25
            'my flx grid header
            myform.MSHFlexGrid1.set_TextMatrix(0, K - 1, ms_name(K))
        Next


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

        K = 1

        myform.show()

        [cstr] = "select party.* from party where PCODE in (" & P_TPROD1 & ") ORDER BY pname"
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open([cstr], Mycon, 3, -1)

        Dim Total As Long
        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()
        End If
        Total = rs1.RecordCount
        Do While Not rs1.EOF
            If letterformat = 0 Then
                '*Lengthy process execution.*
                Dim rowind As Integer = rs1.AbsolutePosition
                ctr = rowind
                Dim strstring As String = "Bill by Company Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(ctr) = 1 Then
                    processcnt = pmsSetProcess("Please Wait !!! Preparing Report.....", strstring)
                Else
                    If pmsProcessStatus(processcnt, "") Then
                        If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
                        If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then rs4.Close()
                        Mycon.Close()
                        Exit Sub
                    End If
                End If
                statusmsg = "Gathering Information....."
            End If
            '*Lengthy process execution.*

            pcode1 = rs1.Fields("pcode").Value()

            If qtype = 1 Then
                [cstr] = "(select sno,sdate,type,invno,invdate,pcode,invamt from purchase where (sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" & LTrim(RTrim(Str(pcode1))) & ") union (select sno,sdate,type,invno,invdate,pcode,invamt from transferin where (sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" & LTrim(RTrim(Str(pcode1))) & ") order by sdate, sno"
            ElseIf qtype = 2 Then
                [cstr] = "select sno,sdate,type,invno,invdate,pcode,invamt from purchase where ((sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" & LTrim(RTrim(Str(pcode1))) & ") order by sdate, sno"
            ElseIf qtype = 3 Then
                [cstr] = "select sno,sdate,type,invno,invdate,pcode,invamt from transferin where ((sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" & LTrim(RTrim(Str(pcode1))) & ") order by sdate, sno"
            End If
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            rs2.Open([cstr], Mycon, 3, -1)
            pcode2 = ""
            spc = ""
            If rs2.RecordCount > 0 Then
                Do While Not rs2.EOF
                    sno = CStr(rs2.Fields("sno").Value())
                    TYPE = rs2.Fields("type").Value()
                    If rs2.Fields("type").Value() = "PUR" Then
                        [cstr] = "select purchasedetail.*,product.pname AS PRODUCT,product.prodpack,product.producttype,product.gstProdCategory,product.ITC  FROM purchasedetail LEFT JOIN product ON purchasedetail.pno1=product.pno1 where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'"
                    ElseIf rs2.Fields("type").Value() = "TIN" Then
                        [cstr] = "select transferindetail.*, product.pname AS PRODUCT,product.prodpack,product.producttype,product.gstProdCategory,product.ITC  FROM TRANSFERINdetail LEFT JOIN product ON TRANSFERINdetail.pno1=product.pno1 where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'"
                    End If
                    rs3 = Nothing
                    rs3 = New ADODB.Recordset
                    rs3.Open([cstr], Mycon, 3, -1)
                    If rs3.RecordCount > 0 Then
                        rs3.MoveFirst()
                    End If

                    Do While Not rs3.EOF
                        If (pcode2 <> CStr(sno) Or spc <> TYPE) Then
                            pcode2 = CStr(sno)
                            spc = TYPE

                            myform.MSHFlexGrid1.set_TextMatrix(K, 0, rs2.Fields("TYPE").Value + "-" + LTrim(RTrim(rs2.Fields("sno").Value)))
                            myform.MSHFlexGrid1.set_TextMatrix(K, 1, Format(rs2.Fields("sdate").Value, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(K, 2, rs2.Fields("invno").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(K, 3, Format(rs2.Fields("invdate").Value, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(K, 4, rs1.Fields("pname").Value)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(K, 5, rs3.Fields("PRODUCT").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(K, 6, rs3.Fields("batchno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(K, 7, rs3.Fields("qtybilled").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(K, 8, rs3.Fields("qtyfree").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(K, 9, rs3.Fields("qtyrepl").Value)

                        myform.MSHFlexGrid1.set_TextMatrix(K, 10, DecimalUpto24Num(rs3.Fields("purchaserate").Value + rs3.Fields("excise").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(K, 11, Format(((rs3.Fields("purchaserate").Value) + rs3.Fields("excise").Value) * (rs3.Fields("qtybilled").Value), "########0.00"))
                        gpamount = gpamount + (((rs3.Fields("purchaserate").Value) + rs3.Fields("excise").Value) * (rs3.Fields("qtybilled").Value))
                        gsdisc = 0
                        gsdisc = ((rs3.Fields("schdis").Value) / (rs3.Fields("schdis").Value + 100)) * (((rs3.Fields("purchaserate").Value) + rs3.Fields("excise").Value) * (rs3.Fields("qtybilled").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(K, 12, Format(gsdisc, "########0.00"))
                        gpsdis = gpsdis + gsdisc
                        gcdis = 0
                        myform.MSHFlexGrid1.set_TextMatrix(K, 13, Format(rs3.Fields("discountamount").Value, "########0.00"))
                        gptot = gptot + rs3.Fields("discountamount").Value
                        myform.MSHFlexGrid1.set_TextMatrix(K, 14, Format(rs3.Fields("tax").Value, "########0.00"))
                        gpnet = gpnet + rs3.Fields("tax").Value

                        myform.MSHFlexGrid1.set_TextMatrix(K, 15, Format((Val(rs3.Fields("qtybilled").Value) * Val(rs3.Fields("purchaserate").Value + rs3.Fields("excise").Value)) + (Val(rs3.Fields("tax").Value)) - (Val(rs3.Fields("discountamount").Value)), "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(K, 17, Format(rs3.Fields("mrp").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(K, 18, Format(rs3.Fields("salerate").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(K, 19, Format(rs3.Fields("traderate").Value, "########0.00"))
                        gcnn = gcnn + ((Val(rs3.Fields("qtybilled").Value) * Val(rs3.Fields("purchaserate").Value + rs3.Fields("excise").Value)) + (Val(rs3.Fields("tax").Value))) - (Val(rs3.Fields("discountamount").Value))
                        p_spc = ""
                        p_spc = rs3.Fields("batchtoprint").Value
                        ' Add Production [08-10-2010]
                        If Not IsDBNull(rs3.Fields("ProdDetail").Value) Then
                            If Not IsDBNull(rs3.Fields("ProdDetail").Value) Then
                                If p_spc = "" Then
                                    p_spc = Replace(rs3.Fields("ProdDetail").Value, vbCrLf, ",")
                                Else
                                    p_spc = p_spc & "::" & Replace(rs3.Fields("ProdDetail").Value, vbCrLf, ",")
                                End If
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(K, 20, p_spc)
                        If Not IsDBNull(rs3.Fields("producttype").Value) Then
                            If UCase(rs3.Fields("producttype").Value) = "G" Then
                                myform.MSHFlexGrid1.set_TextMatrix(K, 22, "Goods")
                            ElseIf UCase(rs3.Fields("producttype").Value) = "S" Then
                                myform.MSHFlexGrid1.set_TextMatrix(K, 22, "Service")
                            End If
                        Else : myform.MSHFlexGrid1.set_TextMatrix(K, 22, "Goods")
                        End If
                        'Product Category
                        If Val(rs3.Fields("gstProdCategory").Value) = 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Gst Applicable")
                        ElseIf Val(rs3.Fields("gstProdCategory").Value) = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Gst Applicable")
                        ElseIf Val(rs3.Fields("gstProdCategory").Value) = 2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Nil Rated")
                        ElseIf Val(rs3.Fields("gstProdCategory").Value) = 3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Exempted")
                        ElseIf Val(rs3.Fields("gstProdCategory").Value) = 4 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Non Gst")
                        ElseIf Val(rs3.Fields("gstProdCategory").Value) = 5 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 23, "Zero Rated")
                        End If
                        'ITC 
                        If Val(rs3.Fields("ITC").Value) = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 24, "True")
                        ElseIf Val(rs3.Fields("ITC").Value) = 2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K, 24, "False")
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(K, 21, rs3.Fields("PRODPACK").Value)
                        'End Of Add Production [08-10-2010]
                        rs3.MoveNext()
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        K = K + 1
                    Loop
                    gcq = gcq + Format(rs2.Fields("invamt").Value, "########0.00")
                    If rs3.RecordCount > 1 Then
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 4
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 4, "TOTAL : ")
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 11
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 11, Format(gpamount, "########0.00"))
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 12
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 12, Format(gpsdis, "########0.00"))
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 13
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 13, Format(gptot, "########0.00"))
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 14
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 14, Format(gpnet, "########0.00"))
                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 15
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 15, Format(gcnn, "########0.00"))

                        myform.mshflexgrid1.row = K
                        myform.mshflexgrid1.col = 16
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K, 16, Format(gcq, "########0.00"))


                        gq = gq + gpamount
                        gca = gca + gpsdis
                        gct = gct + gptot
                        gcn = gcn + gpnet
                        gcd = gcd + gcnn
                        gcinv = gcinv + gcq

                        gpamount = 0
                        gpsdis = 0
                        gptot = 0
                        gpnet = 0
                        gcnn = 0
                        gcq = 0


                        K = K + 2
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    Else
                        If rs3.RecordCount > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(K - 1, 16, Format(rs2.Fields("invamt").Value, "########0.00"))
                        End If
                        gq = gq + gpamount
                        gca = gca + gpsdis
                        gct = gct + gptot
                        gcn = gcn + gpnet
                        gcd = gcd + gcnn
                        gcinv = gcinv + gcq


                        gpamount = 0
                        gpsdis = 0
                        gptot = 0
                        gpnet = 0
                        gcnn = 0
                        gcq = 0

                    End If

                    If Not IsNothing(rs3) Then
                        If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rs3.Close()
                        End If
                        rs3 = Nothing
                    End If
                    rs2.MoveNext()
                Loop
                'Patry Total
                If (gq > 0 Or gct > 0 Or gcn > 0 Or gcd > 0 Or gcinv > 0) Then
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 4
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 4, "COMPANY TOTAL : ")
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 11
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 11, Format(gq, "########0.00"))
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 12
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 12, Format(gca, "########0.00"))
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 13
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 13, Format(gct, "########0.00"))
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 14
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 14, Format(gcn, "########0.00"))
                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 15
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 15, Format(gcd, "########0.00"))

                    myform.mshflexgrid1.row = K
                    myform.mshflexgrid1.col = 16
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K, 16, Format(gcinv, "########0.00"))

                    gtq = gtq + gq
                    gtf = gtf + gca
                    gtr = gtr + gct
                    gtp = gtp + gcn
                    gtpp = gtpp + gcd
                    gtcnn = gtcnn + gcinv

                    gq = 0
                    gca = 0
                    gct = 0
                    gcn = 0
                    gcd = 0
                    gcinv = 0
                    K = K + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If

            End If
            If Not IsNothing(rs2) Then
                If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs2.Close()
                End If
                rs2 = Nothing
            End If
            rs1.MoveNext()
        Loop
        If Not IsNothing(rs1) Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs1.Close()
            End If
            rs1 = Nothing
        End If
        ' Grand Total
        If (gtq > 0 Or gtr > 0 Or gtp > 0 Or gtpp > 0 Or gtcnn > 0) Then
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 4
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 4, "GRAND TOTAL : ")
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 11
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 11, Format(gtq, "########0.00"))
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 12
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 12, Format(gtf, "########0.00"))
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 13
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 13, Format(gtr, "########0.00"))
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 14
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 14, Format(gtp, "########0.00"))

            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 15
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 15, Format(gtpp, "########0.00"))
            myform.mshflexgrid1.row = K
            myform.mshflexgrid1.col = 16
            myform.mshflexgrid1.cellfontbold = True
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 16, Format(gtcnn, "########0.00"))
            K = K + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If
        If Not IsNothing(rs4) Then
            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs4.Close()
            End If
            rs4 = Nothing
        End If
        pmsCloseProcess(processcnt)
        WriteUserlog(myform.text, Mid(myform.Label3.text, 1, 200), "", "")
        Mycon.Close()
        rs3 = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs4 = Nothing
        System.GC.Collect()
    End Sub

End Class
