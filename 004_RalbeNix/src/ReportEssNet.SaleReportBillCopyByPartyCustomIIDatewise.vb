Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports EssClassLibrary
Partial Public Class ReportEssNet
    Public Function SaleReportBillCopyByPartyCustomIIDatewise(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal Sqtype As String, ByVal seriesval As String, ByVal p_tprod2 As String) As Object
        On Error Resume Next

        Dim s As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        Dim var1 As Double = 0
        Dim i As Integer = 0
        Dim s_columns(30) As String
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim Sql As String = "SELECT * From Parameter"
        rs2 = Nothing

        rs2 = New ADODB.Recordset
        Call rs2.Open(Sql, conn, 3)
        Dim s_pName As String

        Dim Sqlstr, Sqlstr1, Sqlstr2, Sqlstr3, Sqlstr4, sqlstr5, Sqlstr6 As String
        Dim fTdate, ftDate1 As String
        fTdate = Format(cdt1, "MM/dd/yyyy")
        ftDate1 = Format(cdt2, "MM/dd/yyyy")
        With myform

            ''Date wise
            var1 = 1
            s_columns(var1) = "DOCTYPE"
            var1 += 1
            s_columns(var1) = "DOCNO"
            var1 += 1
            s_columns(var1) = "DOCDATE"
            var1 += 1
            s_columns(var1) = "CUSTOMER/SUPPLIER CODE"
            var1 += 1
            s_columns(var1) = "CUSTOMER /SUPPLIER NAME"
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER AREA"
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER ADD1"
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER ADD2"
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER ADD3"
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER GST No."
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER PAN No."
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER Licence No."
            var1 += 1
            s_columns(var1) = "CUSTOMER / SUPPLIER Contact No"
            var1 += 1
            s_columns(var1) = "PRODUCTCODE"
            var1 += 1
            s_columns(var1) = "PRODUCTNAME"
            var1 += 1
            s_columns(var1) = "COMPANYCODE"
            var1 += 1
            s_columns(var1) = "COMPANYNAME"
            var1 += 1
            s_columns(var1) = "UOM"
            var1 += 1
            s_columns(var1) = "UNITSPERCASE"
            var1 += 1
            s_columns(var1) = "QUANTITY"
            var1 += 1
            s_columns(var1) = "BATCHNO"
            var1 += 1
            s_columns(var1) = "EXPIRYDATE"
            var1 += 1
            s_columns(var1) = "RATE"
            var1 += 1
            s_columns(var1) = "AMOUNT"
            var1 += 1
            s_columns(var1) = "ONCONSIGMENT"
            var1 += 1
            s_columns(var1) = "CHALAN / SUP# BILL NO"
            var1 += 1
            s_columns(var1) = "CHALAN / SUP#BILL DATE"
            var1 += 1
            s_columns(var1) = "DISTRIBUTORCODE"
            var1 += 1
            s_columns(var1) = "BRANCH NAME"
            ''End Date wise

            Call JK_Modprogress.JK_ShowProgressbar("Sale Bill Copy, Party wise (Custom) II", "Preparing...Plz Wait...", myform, 0, 0, "")

            .Text = "Sale Report Bill Copy, Party wise (Custom) II"
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            .Label3.Text = "Sale Bill Copy, Party wise (Custom) II  From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            i = 0
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(var1)
            .MSHFlexGrid1.Fixedrows = 1
            System.Windows.Forms.Application.DoEvents()
            For i = 1 To s_columns.Length - 1

                If s_columns(i) IsNot Nothing Then

                    .MSHFlexGrid1.set_TextMatrix(0, i - 1, s_columns(i))
                    If i = 2 Or i = 3 Or i = 18 Or i = 19 Or i = 21 Or i = 23 Or i = 24 Then
                        .MSHFlexGrid1.set_ColWidth(i - 1, 1400)
                    ElseIf i = 1 Then
                        .MSHFlexGrid1.set_ColWidth(i - 1, 1800)
                    ElseIf i = 29 Then
                        .MSHFlexGrid1.set_ColWidth(i - 1, 2600)
                    Else
                        .MSHFlexGrid1.set_ColWidth(i - 1, s_columns(i).ToString.Trim.Length * 140)
                    End If
                    If i = 20 Or i = 23 Or i = 24 Then
                        .MSHFlexGrid1.set_ColAlignment(i - 1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                        .MSHFlexGrid1.set_ColAlignmentFixed(i - 1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                    Else
                        .MSHFlexGrid1.set_ColAlignment(i - 1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                        .MSHFlexGrid1.set_ColAlignmentFixed(i - 1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                    End If
                End If
            Next
            System.Windows.Forms.Application.DoEvents()
            Dim s_type, s_no As String

            Dim d_date As Object = ""
            Dim s_avl As Object
            Dim ssc As Object
            s_avl = rs2.Fields("BillSeriesSize").Value

            Dim Qry1 As String = String.Empty

            Dim Qrybill As String = "Select distinct 'Sales' as stype,s.invno,s.invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3, iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,saledetail.Quantity,saledetail.batchno,saledetail.rate,(saledetail.rate * saledetail.Quantity)  as InvoiceAmt,s.challanno,s.challandate from (((((( sale as s left join party as p on p.pcode=s.pcode) left join saledetail on s.invno=saledetail.invno) left join product as pdt on pdt.pno1=saledetail.pno1) left join stock on (stock.pno1=saledetail.pno1 and saledetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE s.invdate between #" & fTdate & "# and  #" & ftDate1 & "# AND mid(s.invno,1," & LTrim(Str(s_avl - 1)) & ") in (" & seriesval & ") "
            Dim QryPUR As String = "Select distinct 'Purchase' as stype,pe.invno,pe.invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3, iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,purchasedetail.QtyBilled as Quantity,purchasedetail.batchno,purchasedetail.purchaserate as rate,(purchasedetail.purchaserate * purchasedetail.QtyBilled)  as InvoiceAmt,pe.challanno,pe.challandate from (((((( purchase as pe left join party as p on p.pcode=pe.pcode) left join purchasedetail on pe.sno=purchasedetail.sno) left join product as pdt on pdt.pno1=purchasedetail.pno1) left join stock on (stock.pno1=purchasedetail.pno1 and purchasedetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE pe.invdate between #" & fTdate & "# and  #" & ftDate1 & "#"
            Dim SQRYPR As String = "Select distinct 'Purchase Return' as stype,d.creditno as invno,d.creditdate as invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3, iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,debitdetail.Quantity,debitdetail.batchno,debitdetail.rate1 as rate,(debitdetail.rate1 * debitdetail.Quantity)  as InvoiceAmt,d.challanno,d.challandate from (((((( debit as d left join party as p on p.pcode=d.pcode) left join debitdetail on d.creditno=debitdetail.creditno) left join product as pdt on pdt.pno1=debitdetail.pno1) left join stock on (stock.pno1=debitdetail.pno1 and debitdetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE d.creditdate between #" & fTdate & "# and  #" & ftDate1 & "#"
            Dim QrySR As String = "Select distinct 'Sales Return' as stype,c.creditno as invno,c.creditdate as invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3,iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,creditdetail.Quantity,creditdetail.batchno,creditdetail.rate1 as rate,(creditdetail.rate1 * creditdetail.Quantity)  as InvoiceAmt,c.challanno,c.challandate from (((((( credit as c left join party as p on p.pcode=c.pcode) left join creditdetail on c.creditno=creditdetail.creditno) left join product as pdt on pdt.pno1=creditdetail.pno1) left join stock on (stock.pno1=creditdetail.pno1 and creditdetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE c.creditdate between #" & fTdate & "# and  #" & ftDate1 & "#"
            Dim QrySA As String = "Select distinct 'StockAdj less' as stype,s.invno,s.invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3, iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,shortagedetail.Quantity,shortagedetail.batchno,shortagedetail.rate,(shortagedetail.rate * shortagedetail.Quantity)  as InvoiceAmt,'' as challanno,'' as challandate from (((((( shortage as s left join party as p on p.pcode=s.pcode) left join shortagedetail on s.invno=shortagedetail.invno) left join product as pdt on pdt.pno1=shortagedetail.pno1) left join stock on (stock.pno1=shortagedetail.pno1 and shortagedetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE s.invdate between #" & fTdate & "# and  #" & ftDate1 & "#"
            Dim QrySAAdd As String = "Select distinct 'StockAdj Add' as stype,s.invno,s.invdate,p.pcode,p.pname,p.City,p.address1,p.address2,p.address3,p.bstno as bst, p.pancardno ,p.Phone1,p.Phone2,p.Phone3, iif(len(p.Phone1) = 0,iif(len(p.Phone2)=0,iif(len(p.phone3) = 0,p.phone1,p.phone3),p.Phone2),iif(len(p.Phone2) = 0,iif(len(p.Phone3) = 0,p.phone1,p.phone1 &',' & p.Phone3),iif(len(p.Phone3) = 0,p.phone1 & ',' & p.phone2, p.phone1 & ',' & p.phone2 & ',' & p.phone3))) as phone,iif(len(p.dlno)>0,iif(len(p.dlno2)>0,p.dlno & '\' & p.dlno2,p.dlno),iif(len(p.dlno2)>0,p.dlno2,'')) as dlnmbr, pdt.pno1,pdt.pname as productName, pdt.Company as companyCode,p1.pname as companyName,unit.unitname,stock.expdate,pdt.prodpack,pdt.pack1,pdt.pack2,pdt.noofcase,surplusdetail.Quantity,surplusdetail.batchno,surplusdetail.rate,(surplusdetail.rate * surplusdetail.Quantity)  as InvoiceAmt,'' as challanno,'' as challandate from (((((( surplus as s left join party as p on p.pcode=s.pcode) left join surplusdetail on s.invno=surplusdetail.invno) left join product as pdt on pdt.pno1=surplusdetail.pno1) left join stock on (stock.pno1=surplusdetail.pno1 and surplusdetail.batchno=stock.batchno))  left join party as p1 on p1.pcode=pdt.company) left join unit on unit.unitno=pdt.unit) WHERE s.invdate between #" & fTdate & "# and  #" & ftDate1 & "#"

            Dim sntp As String() = Sqtype.Split(","c)

            For Each item As String In sntp
                If item = "1" Then
                    Qry1 = IIf(Qry1.Length = 0, Qrybill, Qry1 & " UNION ALL " & Qrybill)
                End If

                If item = "2" Then
                    Qry1 = IIf(Qry1.Length = 0, QryPUR, Qry1 & " UNION ALL " & QryPUR)
                End If

                If item = "3" Then
                    Qry1 = IIf(Qry1.Length = 0, SQRYPR, Qry1 & " UNION ALL " & SQRYPR)
                End If

                If item = "4" Then
                    Qry1 = IIf(Qry1.Length = 0, QrySR, Qry1 & " UNION ALL " & QrySR)
                End If

                If item = "5" Then
                    Qry1 = IIf(Qry1.Length = 0, QrySA, Qry1 & " UNION ALL " & QrySA)
                End If

                If item = "6" Then
                    Qry1 = IIf(Qry1.Length = 0, QrySAAdd, Qry1 & " UNION ALL " & QrySAAdd)
                End If

            Next

            Qry1 = "Select * from(" & Qry1 & ") as a WHERE a.companyCode in (" & p_tprod2 & ")"

            rs1 = Nothing
            rs1 = New ADODB.Recordset
            If rs1.State = 1 Then
                rs1.Close()
            End If

            Err.Clear()
            Call rs1.Open(Qry1, conn, 3)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                rs2.Close()
                conn.Close()
                Call JK_Modprogress.JK_CloseProgressbar()
                Exit Function
            End If
            If rs1.RecordCount > 0 Then rs1.MoveFirst()
            i = 0
            i = i + 1

            Dim varColSum As Double = 0
            Do While Not (rs1.EOF)

                If JK_Modprogress.JK_ReSetProgressbar("Sale Report Bill Copy, Party wise (Custom) II... ", "Preparing...Plz Wait...", rs1.RecordCount, i, "", -1) = True Then
                    rs1.Close()
                    rs2.Close()
                    conn.Close()
                    Exit Function
                End If

                .MSHFlexGrid1.set_TextMatrix(i, 0, IIf(IsDBNull(rs1.Fields("stype").Value), "", rs1.Fields("stype").Value))

                .MSHFlexGrid1.set_TextMatrix(i, 1, IIf(IsDBNull(rs1.Fields("invno").Value), "", rs1.Fields("invno").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 2, IIf(IsDBNull(rs1.Fields("invdate").Value), "", rs1.Fields("invdate").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 3, IIf(IsDBNull(rs1.Fields("pcode").Value), "", rs1.Fields("pcode").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 4, IIf(IsDBNull(rs1.Fields("pname").Value), "", rs1.Fields("pname").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 5, IIf(IsDBNull(rs1.Fields("City").Value), "", rs1.Fields("City").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 6, IIf(IsDBNull(rs1.Fields("address1").Value), "", rs1.Fields("address1").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 7, IIf(IsDBNull(rs1.Fields("address2").Value), "", rs1.Fields("address2").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 8, IIf(IsDBNull(rs1.Fields("address3").Value), "", rs1.Fields("address3").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 9, IIf(IsDBNull(rs1.Fields("bst").Value), "", rs1.Fields("bst").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 10, IIf(IsDBNull(rs1.Fields("pancardno").Value), "", rs1.Fields("pancardno").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 11, IIf(IsDBNull(rs1.Fields("dlnmbr").Value), "", rs1.Fields("dlnmbr").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 12, IIf(IsDBNull(rs1.Fields("Phone").Value), "", rs1.Fields("Phone").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 13, IIf(IsDBNull(rs1.Fields("pno1").Value), "", rs1.Fields("pno1").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 14, IIf(IsDBNull(rs1.Fields("productName").Value), "", rs1.Fields("productName").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 15, IIf(IsDBNull(rs1.Fields("companyCode").Value), "", rs1.Fields("companyCode").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 16, IIf(IsDBNull(rs1.Fields("companyName").Value), "", rs1.Fields("companyName").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 17, IIf(IsDBNull(rs1.Fields("unitname").Value), "", rs1.Fields("unitname").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 18, IIf(IsDBNull(rs1.Fields("noofcase").Value), 0, rs1.Fields("noofcase").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 19, Format(IIf(IsDBNull(rs1.Fields("Quantity").Value), 0, rs1.Fields("Quantity").Value), "#0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 20, IIf(IsDBNull(rs1.Fields("batchno").Value), "", rs1.Fields("batchno").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 21, IIf(IsDBNull(rs1.Fields("expdate").Value), 0, rs1.Fields("expdate").Value))
                .MSHFlexGrid1.set_TextMatrix(i, 22, Format(IIf(IsDBNull(rs1.Fields("rate").Value), 0, rs1.Fields("rate").Value), "#0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 23, Format(IIf(IsDBNull(rs1.Fields("InvoiceAmt").Value), 0, rs1.Fields("InvoiceAmt").Value), "#0.00"))

                Dim rowColSum As Double = 0
                .MSHFlexGrid1.set_TextMatrix(i, 24, rowColSum)

                Dim onConsimet As String = ""
                .MSHFlexGrid1.set_TextMatrix(i, 25, IIf(IsDBNull(rs1.Fields("challanno").Value), "", rs1.Fields("challanno").Value))

                Dim onConsimet1 As String = ""
                .MSHFlexGrid1.set_TextMatrix(i, 26, IIf(IsDBNull(rs1.Fields("challandate").Value), "", rs1.Fields("challandate").Value))

                Dim onConsimet2 As String = ""
                .MSHFlexGrid1.set_TextMatrix(i, 27, onConsimet2)

                .MSHFlexGrid1.set_TextMatrix(i, 28, "")

                .MSHFlexGrid1.Rows += 1

                i = i + 1
                rs1.MoveNext()

            Loop

            .MSHFlexGrid1.Rows += 3
            i = i + 2

            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL :")

            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            Dim s_col As String = String.Empty
            Dim temp As Double = 0
            Dim subTot As Double = 0
            For j As Integer = 0 To .MSHFlexGrid1.get_Cols() - 1
                s_col = .MSHFlexGrid1.get_TextMatrix(0, j)

                If s_col = "QUANTITY" Or s_col = "RATE" Or s_col = "AMOUNT" Then
                    For k As Integer = 1 To .MSHFlexGrid1.rows - 1
                        temp = 0
                        temp = IIf(Val(.MSHFlexGrid1.get_TextMatrix(k, j)) = 0, 0, Val(.MSHFlexGrid1.get_TextMatrix(k, j)))

                        If IsNumeric(temp) Then
                            subTot = subTot + temp
                        End If
                    Next

                    .MSHFlexGrid1.col = j
                    .MSHFlexGrid1.set_TextMatrix(i, j, Format(subTot, "#0.00"))
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    subTot = 0

                End If
            Next

            .MSHFlexGrid1.set_Cols(var1)
        End With
        rs1.Close()
        rs2.Close()
        conn.Close()
        Call JK_Modprogress.JK_CloseProgressbar()
        GC.Collect()
    End Function

End Class
