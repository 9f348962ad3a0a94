Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports RalbeNix.SK_ModEnums
Imports RalbeNix.SK_ModEnums3
Partial Public Class ReportEssNet
    '* Report Name : Stock Ledger Product
    '* Report Created Date: 19 Jan 2010
    '* Modification History:
    '* All Modification History entries should begin with a '*


    Sub StockLedgerProduct_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByRef cdt1 As Date, ByVal cdt2 As Date, ByRef P_TPROD1 As Object, ByVal P_TPROD2 As Object, ByVal BATCH_NO As Object, ByVal compselec As Object, ByVal showop_In_tot As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim objError As New clsPmsErrorLog
        Dim conn1 As New ADODB.Connection
        conn1.Open(constring)
        Dim sbquery As String
        Dim rs1 As New ADODB.Recordset
        Dim qty_in, rpl_in, qty_out, rpl_out, free_in, free_out As Double
        Dim dtFirstInv, dtLastInv As Date
        Dim i_cnt As Integer 'for table processing selection tag
        Dim cdt3 As Date
        Dim cntr As Integer
        Dim ProgressCaption As String ' for proceesing / progress bar control
        Dim ProgressLngHandle As Integer ' for proceesing / progress bar control
        Dim ProgressStatus As String ' for proceesing / progress bar control
        Dim PCount As Long ' for proceesing / progress bar control
        Dim i_cntr As Integer ' for proceesing / progress bar control
        Dim RecordCount As Long
        Dim TmpStr As String
        Dim prd1 As Long

        Dim openingqty As Double

        Dim outcon As String
        Dim incon As String

        Dim sqlPur As String
        Dim sqlCdt As String
        Dim sqlTin As String
        Dim sqlHold As String
        Dim sqlSurplus As String
        Dim sqlSale As String
        Dim sqlSample As String
        Dim sqlTout As String
        Dim sqlDbt As String
        Dim sqlPurRet As String
        Dim sqlTinRet As String
        Dim sqlBreakage As String
        Dim sqlShortage As String
        Dim sqlReplIn As String
        Dim sqlReplOut As String
        Dim sqlRelease As String
        Dim sqlPack As String
        Dim sqlChallan As String
        Dim sqlSaleRet As String
        Dim sqlToutRet As String
        Dim sqlPackRet As String
        Dim sqlProcOut As String
        Dim sqlProcIn As String

        Dim ConvInWord As String
        Dim ConvOutWord As String
        Dim BatchToPrintWord As String

        Dim openstock As Double

        Dim openstocktr As Double

        Dim ItemCount As Integer


        ConvInWord = ""

        ConvOutWord = ""

        sbquery = "SELECT fieldname1, fieldvalue1, filedvalue2 FROM parameter2 WHERE fieldname1 in('ConvInReportWord','ConvOutReportWord')"


        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(sbquery, conn1, CursorTypeEnum.adOpenStatic)

        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()

            Do While Not rs1.EOF
                If rs1("fieldname1").Value = "ConvInReportWord" Then
                    ConvInWord = rs1("filedvalue2").Value
                End If
                If rs1("fieldname1").Value = "ConvOutReportWord" Then
                    ConvOutWord = rs1("filedvalue2").Value
                End If

                rs1.MoveNext()
            Loop
        End If

        If ConvInWord = "" Then ConvInWord = "ConIn "
        If ConvOutWord = "" Then ConvOutWord = "ConOut "

        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then
                rs1.Close()
                rs1 = Nothing
            End If
        End If


        Dim rsAcc As New ADODB.Recordset

        rsAcc = Nothing
        rsAcc = New ADODB.Recordset

        rsAcc = conn1.OpenSchema(SchemaEnum.adSchemaTables)

        Dim TableExist As Boolean = False

        Do While Not rsAcc.EOF

            If rsAcc!TABLE_NAME.Value.ToString.ToUpper = "PROCESSING" Then
                TableExist = True
                Exit Do

            End If
            rsAcc.MoveNext()

        Loop

        If IsNothing(rsAcc) = False Then
            If rsAcc.State = 1 Then
                rsAcc.Close()
                rsAcc = Nothing
            End If
        End If

        'for batch print

        ItemCount = 0

        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset


        sbquery = "select * from parameter"

        rs2.Open(sbquery, conn1, CursorTypeEnum.adOpenStatic)

        If rs2.RecordCount > 0 Then
            If rs2.Fields("multidiscount").Value = True Then
                'for batch print
                sbquery = "select * from parameter2 ORDER BY fieldname1"

                rs3.Open(sbquery, conn1, CursorTypeEnum.adOpenStatic)
                Do While Not rs3.EOF

                    If UCase(rs3.Fields("fieldname1").Value) = "BATCHTOPRINTMDISC" And rs3.Fields("FIELDVALUE1").Value = 1 Then
                        ItemCount = 1
                        If Not IsDBNull(rs2.Fields("BATCHTOPRINT").Value) Then
                            BatchToPrintWord = rs2.Fields("BATCHTOPRINT").Value
                        Else
                            BatchToPrintWord = "BATCH TO PRINT"
                        End If
                        Exit Do
                    End If

                    rs3.MoveNext()
                Loop
                rs3.Close()
            End If
        End If


        i_cntr = 0 ' for processing control
        i_cnt = 0 ' for processing control

        i_cntr = i_cntr + 1
        i_cnt = i_cnt + 1

        cntr = 0

        If BATCH_NO <> "" Then
            TmpStr = " AND BATCHNO IN (" & BATCH_NO & ") "
            incon = " AND processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            outcon = " AND processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "
        Else
            TmpStr = ""
            outcon = ""
            incon = ""
        End If

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(17)

        myform.MSHFlexGrid1.fixedRows = 1

        myform.Text = "STOCK LEDGER PRODUCT"

        myform.Label3.Text = "Stock Report, Stock Ledger From - " & Format((cdt1), ("dd/MM/yy")) & " To " & Format((cdt2), ("dd/MM/yy"))

        myform.Show()
        Dim n As Integer = 0
        Dim c As Integer = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("DATE"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("NO"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("PARTY NAME"))
        myform.MSHFlexGrid1.set_ColWidth(c, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("BatchName"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("IN QTY"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("IN FREE"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("IN RPL"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("IN TOTAL"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("OUT QTY"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("OUT FREE"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("OUT RPL"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("OUT TOTAL"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("RATE"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("BALANCE"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("AMT"))
        myform.MSHFlexGrid1.set_ColWidth(c, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("REMARKS"))
        myform.MSHFlexGrid1.set_ColWidth(c, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("GODOWN"))
        myform.MSHFlexGrid1.set_ColWidth(c, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        If rs2.Fields("godown").Value = False Then
            myform.MSHFlexGrid1.set_ColWidth(16, 0)
        End If

        If ItemCount = 1 Then

            myform.MSHFlexGrid1.set_Cols(18)

            myform.MSHFlexGrid1.set_TextMatrix(0, c, ("B_T_PRINT"))
            myform.MSHFlexGrid1.set_ColWidth(c, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(c, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
            c = c + 1
        End If

        myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols + 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, c, ("PROD DETAIL"))
        myform.MSHFlexGrid1.set_ColWidth(c, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(c, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
        c = c + 1

        If compselec = 1 Then
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols + 1)

            myform.MSHFlexGrid1.set_TextMatrix(0, c, ("Company"))
            myform.MSHFlexGrid1.set_ColWidth(c, 2500)
            myform.MSHFlexGrid1.set_ColAlignment(c, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 1)
            c = c + 1
        End If

        myform.MSHFlexGrid1.fixedRows = 1

        n = 1

        rs1 = New ADODB.Recordset
        sbquery = "SELECT PRODUCT.pno1,PRODUCT.pname,party.pname as  compname FROM PRODUCT left join party on product.company=party.pcode" & _
                        " WHERE PRODUCT.PNO1 IN(" & P_TPROD1 & ")" & _
                        " order by product.pname"

        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(sbquery, conn1, CursorTypeEnum.adOpenDynamic)
        RecordCount = rs1.RecordCount
        Do Until rs1.EOF
            If letterformat = 0 Then

                cntr = cntr + 1
                PCount = cntr
                ProgressCaption = "Stock Report, Product Ledger From - " & Format((cdt1), ("dd/MM/yy")) & " To " & Format((cdt2), ("dd/MM/yy"))
                If Val(PCount) = 1 Then
                    ProgressLngHandle = pmsSetProcess("Please Wait !!! Preparing Report.....", ProgressCaption)
                Else
                    If pmsProcessStatus(ProgressLngHandle, "") = True Then
                        rs1.Close()
                        conn1.Close()
                        Exit Sub
                    End If
                End If
                ProgressStatus = "Gathering Information....."
            End If
            prd1 = rs1.Fields("pno1").Value
            dtFirstInv = cdt1
            dtLastInv = cdt2
            cdt3 = CDate(Format((cdt1), "dd/MM/yy"))
            qty_in = 0
            rpl_in = 0
            qty_out = 0
            rpl_out = 0
            free_in = 0
            free_out = 0
            openingqty = 0

            openstocktr = 0
            openstock = 0

            If P_TPROD2 = "" Then

                sqlPur = "select '1' as Type1,product.pname as product,PRODDETAIL,'' as batchtoprint,purchasedetail.batchno as batchno,('PUR-'+ purchase.sno+'/'+PURCHASE.INVNO) as invno," & _
                                 "purchase.sdate as invdate,party.pname as pname,purchasedetail.qtybilled as quantity,purchasedetail.qtyfree as free,purchasedetail.qtyrepl as repl," & _
                                 " (purchasedetail.purchaserate + purchasedetail.excise) as rate,  (qtybilled+qtyfree+qtyrepl) as b_qty," & _
                                 " purchasedetail.qtybilled*(purchasedetail.purchaserate+purchasedetail.Excise) as amt,purchase.remarks as remarks,purchasedetail.godownname AS GODOWN from ((purchasedetail" & _
                                 " inner join purchase on purchasedetail.sno = purchase.sno)left join party on party.pcode=purchase.pcode)left join product on product.pno1=purchasedetail.pno1" & _
                                 " where purchase.sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and purchasedetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & "  "


                sqlCdt = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,creditdetail.batchno as batchno,('CDT-'+ credit.creditno) as invno," & _
                            "credit.creditdate as invdate,party.pname as pname,creditdetail.quantity as quantity,creditdetail.quantityfree as free,0 as repl," & _
                            " creditdetail.rate1 as rate,  creditdetail.quantity+creditdetail.quantityfree as b_qty," & _
                            " creditdetail.amount as amt,credit.remarks as remarks,creditdetail.godownname AS GODOWN from ((creditdetail" & _
                            " inner join credit on creditdetail.creditno = credit.creditno)left join party on party.pcode=credit.pcode)left join product on product.pno1=creditdetail.pno1" & _
                            " where credit.creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (creditdetail.status='F' and creditdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "


                sqlTin = "select '1' as Type1,product.pname as product,PRODDETAIL,'' as batchtoprint,transferindetail.batchno as batchno,('TIN-'+ transferin.sno+'/'+TRANSFERIN.INVNO) as invno," & _
                 "transferin.sdate as invdate,party.pname as pname,transferindetail.qtybilled as quantity,transferindetail.qtyfree as free,transferindetail.qtyrepl as repl," & _
                 " transferindetail.purchaserate + transferindetail.excise as rate,  qtybilled+qtyfree+qtyrepl as b_qty," & _
                 " transferindetail.qtybilled*(transferindetail.purchaserate+transferindetail.Excise) as amt,transferin.remarks as remarks,transferindetail.godownname AS GODOWN from ((transferindetail" & _
                " inner join transferin on transferindetail.sno = transferin.sno)left join party on party.pcode=transferin.pcode)left join product on product.pno1=transferindetail.pno1" & _
             " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    and (transferindetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlHold = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,holddetail.batchno as batchno,'HOLD-' + STR(hold.invno) as invno," & _
               "hold.invdate as invdate,party.pname as pname,holddetail.quantity as quantity,holddetail.freequantity as free,0 as repl," & _
               " holddetail.rate as rate,  holddetail.quantity+holddetail.freequantity as b_qty," & _
               " holddetail.amount as amt,hold.remarks as remarks,holddetail.godownname from ((holddetail" & _
               " inner join hold on holddetail.invno = hold.invno)left join party on party.pcode=hold.pcode)left join product on product.pno1=holddetail.pno1" & _
               " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and holddetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "


                sqlSurplus = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SURPLUSdetail.batchno as batchno,'SURPLUS-' + STR(SURPLUS.invno) as invno," & _
                            "SURPLUS.invdate as invdate,party.pname as pname,SURPLUSdetail.quantity as quantity,SURPLUSdetail.freequantity as free,0 as repl," & _
                            " SURPLUSdetail.rate as rate,  SURPLUSdetail.quantity+SURPLUSdetail.freequantity as b_qty," & _
                            " SURPLUSdetail.amount as amt,SURPLUS.remarks as remarks,surplusdetail.godownname AS GODOWN from ((SURPLUSdetail" & _
                            " inner join SURPLUS on SURPLUSdetail.invno = SURPLUS.invno)left join party on party.pcode=SURPLUS.pcode)left join product on product.pno1=SURPLUSdetail.pno1 " & _
                            " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and SURPLUSdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "


                sqlSale = "select '2' as Type1,product.pname as product, PRODDETAIL,batchtoprint2 as batchtoprint,SALEdetail.batchno +iif(len(rtrim(ltrim(saledetail.batchtoprint)))>0,' ['+ saledetail.batchtoprint +']','') AS batchno,('SALE-'+ SALE.INVNO) as invno," & _
                "SALE.INVDATE as invdate,party.pname as pname,SALEdetail.quantity as quantity,SALEdetail.freequantity as free,SALEdetail.repqty as repl," & _
                " SALEdetail.rate + SALEdetail.excise as rate,  saledetail.quantity+SALEDETAIL.freequantity+saledetail.repqty as b_qty," & _
                " SALEdetail.quantity*(SALEdetail.RATE+SALEdetail.Excise) as amt,SALE.remarks as remarks,saledetail.godownname AS GODOWN from ((SALEdetail" & _
                " inner join SALE on SALEdetail.INVNO = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=SALEdetail.pno1" & _
                " where sale.invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and saledetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "


                sqlSample = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SAMPLEdetail.batchno as batchno,'SAMPLE-' & SAMPLE.INVNO as invno," & _
                 "SAMPLE.INVDATE as invdate,party.pname as pname,SAMPLEdetail.quantity as quantity,SAMPLEdetail.freequantity as free,0 as repl," & _
                 " SAMPLEdetail.rate as rate,  SAMPLEdetail.quantity+SAMPLEdetail.freequantity as b_qty," & _
                 " SAMPLEdetail.amount as amt,SAMPLE.remarks as remarks,sampledetail.godownname AS GODOWN from ((SAMPLEdetail" & _
               " inner join SAMPLE on SAMPLEdetail.INVNO = SAMPLE.INVNO)left join party on party.pcode=SAMPLE.pcode)left join product on product.pno1=SAMPLEdetail.pno1" & _
               " where (invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   ) and (SAMPLEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlTout = "select '2' as Type1,product.pname as product,PRODDETAIL,batchtoprint2 as batchtoprint,TRANSFEROUTdetail.batchno as batchno,('TOUT-'+ TRANSFEROUT.INVNO) as invno," & _
                "TRANSFEROUT.INVDATE as invdate,party.pname as pname,TRANSFEROUTdetail.quantity as quantity,TRANSFEROUTdetail.freequantity as free,TRANSFEROUTdetail.repqty as repl," & _
                " TRANSFEROUTdetail.rate  as rate,  TRANSFEROUTdetail.quantity+TRANSFEROUTDETAIL.freequantity+TRANSFEROUTdetail.repqty as b_qty," & _
                " TRANSFEROUTdetail.quantity*(TRANSFEROUTdetail.RATE) as amt,TRANSFEROUT.remarks as remarks,transferoutdetail.godownname AS GODOWN from ((TRANSFEROUTdetail" & _
                " inner join TRANSFEROUT on TRANSFEROUTdetail.INVNO = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=TRANSFEROUTdetail.pno1" & _
                " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    and (TRANSFEROUTdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlDbt = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,DEBITdetail.batchno as batchno,('DBT-'+ DEBIT.creditno) as invno," & _
                "DEBIT.creditdate as invdate,party.pname as pname,DEBITdetail.quantity as quantity,DEBITdetail.quantityfree as free,0 as repl," & _
                " DEBITdetail.rate1 as rate,  DEBITdetail.quantity+DEBITdetail.quantityfree as b_qty," & _
                " DEBITdetail.amount as amt,DEBIT.remarks as remarks,debitdetail.godownname AS GODOWN from ((DEBITdetail" & _
                " inner join DEBIT on debitdetail.creditno = DEBIT.creditno)left join party on party.pcode=DEBIT.pcode)left join product on product.pno1=DEBITdetail.pno1" & _
                " where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (debitdetail.status='F' and debitdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "


                sqlPurRet = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PURRETURNDETAIL.batchno as batchno,'PUR R-' + STR(PURCHASE.sno) as invno," & _
                "PURCHASE.INVDATE as invdate,party.pname as pname,PURRETURNDETAIL.quantity as quantity,PURRETURNDETAIL.quantityfree as free,0 as repl," & _
                " PURRETURNDETAIL.rate1 as rate,  PURRETURNDETAIL.quantity+PURRETURNDETAIL.quantityfree as b_qty," & _
                " PURRETURNDETAIL.amount as amt,PURCHASE.remarks as remarks,PurReturnDetail.godownname AS GODOWN  from ((PURRETURNDETAIL" & _
                " inner join PURCHASE on PURRETURNDETAIL.creditno = PURCHASE.sno)left join party on party.pcode=PURCHASE.pcode)left join product on product.pno1=PURRETURNDETAIL.pno1" & _
                " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (PURRETURNDETAIL.status='F' and PURRETURNDETAIL.pno1=" & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlTinRet = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,TINRETURNDETAIL.batchno as batchno,'TIN R-' + STR(TRANSFERIN.sno) as invno," & _
                "TRANSFERIN.INVDATE as invdate,party.pname as pname,TINRETURNDETAIL.quantity as quantity,TINRETURNDETAIL.quantityfree as free,0 as repl," & _
                " TINRETURNDETAIL.rate1 as rate,  TINRETURNDETAIL.quantity+TINRETURNDETAIL.quantityfree as b_qty," & _
                " TINRETURNDETAIL.amount as amt,TRANSFERIN.remarks as remarks,TINReturnDetail.godownname AS GODOWN from ((TINRETURNDETAIL" & _
                " inner join TRANSFERIN on TINRETURNDETAIL.creditno = TRANSFERIN.sno)left join party on party.pcode=TRANSFERIN.pcode)left join product on product.pno1=TINRETURNDETAIL.pno1" & _
                " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (TINRETURNDETAIL.status='F' and TINRETURNDETAIL.pno1=" & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlBreakage = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,BREAKAGEdetail.batchno as batchno,'BREAKAGE-' + STR(BREAKAGE.invno) as invno," & _
                "BREAKAGE.invdate as invdate,party.pname as pname,BREAKAGEdetail.quantity as quantity,BREAKAGEdetail.freequantity as free,0 as repl," & _
                " BREAKAGEdetail.rate as rate,  BREAKAGEdetail.quantity+BREAKAGEdetail.freequantity as b_qty," & _
                " BREAKAGEdetail.amount as amt,BREAKAGE.remarks as remarks,breakagedetail.godownname AS GODOWN from ((BREAKAGEdetail" & _
                " inner join BREAKAGE on BREAKAGEdetail.invno = BREAKAGE.invno)left join party on party.pcode=BREAKAGE.pcode)left join product on product.pno1=BREAKAGEdetail.pno1" & _
                " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and BREAKAGEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "

                sqlShortage = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SHORTAGEdetail.batchno as batchno,'SHORTAGE-' + STR(SHORTAGE.invno) as invno," & _
                "SHORTAGE.invdate as invdate,party.pname as pname,SHORTAGEdetail.quantity as quantity,SHORTAGEdetail.freequantity as free,0 as repl," & _
                " SHORTAGEdetail.rate as rate,  SHORTAGEdetail.quantity+SHORTAGEdetail.freequantity as b_qty," & _
                " SHORTAGEdetail.amount as amt,SHORTAGE.remarks as remarks,shortagedetail.godownname AS GODOWN from ((SHORTAGEdetail" & _
                " inner join SHORTAGE on SHORTAGEdetail.invno = SHORTAGE.invno)left join party on party.pcode=SHORTAGE.pcode)left join product on product.pno1=SHORTAGEdetail.pno1 " & _
                " where ((invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and SHORTAGEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlReplIn = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEINdetail.batchno as batchno,'REPL IN-' + STR(REPLACEIN.creditno) as invno," & _
                    "REPLACEIN.creditdate as invdate,party.pname as pname,REPLACEINdetail.quantity as quantity,REPLACEINdetail.quantityfree as free,0 as repl," & _
                    " REPLACEINdetail.rate1 as rate,  REPLACEINdetail.quantity+REPLACEINdetail.quantityfree as b_qty," & _
                    " REPLACEINdetail.amount as amt,REPLACEIN.remarks as remarks,replaceindetail.godownname AS GODOWN from ((REPLACEINdetail" & _
                    " inner join REPLACEIN on REPLACEINdetail.creditno = REPLACEIN.CREDITNO)left join party on party.pcode=REPLACEIN.pcode)left join product on product.pno1=REPLACEINdetail.pno1" & _
                    " where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (REPLACEINdetail.status='F' and REPLACEINdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")" & TmpStr & " "

                sqlReplOut = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEOUTdetail.batchno as batchno,'REPL OUT-' + STR(REPLACEOUT.INVNO) as invno," & _
                    "REPLACEOUT.INVDATE as invdate,party.pname as pname,REPLACEOUTdetail.quantity as quantity,REPLACEOUTdetail.freequantity as free,0 as repl," & _
                    " REPLACEOUTdetail.rate as rate,  REPLACEOUTdetail.quantity+replaceoutdetail.freequantity as b_qty," & _
                    " REPLACEOUTdetail.amount as amt,REPLACEOUT.remarks as remarks,replaceoutdetail.godownname AS GODOWN from ((REPLACEOUTdetail" & _
                    " inner join REPLACEOUT on REPLACEOUTdetail.INVNO = REPLACEOUT.INVNO)left join party on party.pcode=REPLACEOUT.pcode)left join product on product.pno1=REPLACEOUTdetail.pno1 " & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and REPLACEOUTdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "

                sqlRelease = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,RELEASEdetail.batchno as batchno,'REL IN-' + STR(RELEASE.INVNO) as invno," & _
                    "RELEASE.INVDATE as invdate,party.pname as pname,RELEASEdetail.quantity as quantity,RELEASEdetail.freequantity as free,0 as repl," & _
                    " RELEASEdetail.rate as rate,  RELEASEdetail.quantity+RELEASEdetail.freequantity as b_qty," & _
                    " RELEASEdetail.amount as amt,RELEASE.remarks as remarks,RELEASEdetail.godownname AS GODOWN from ((RELEASEdetail" & _
                    " inner join RELEASE on RELEASEdetail.INVNO = RELEASE.INVNO)left join party on party.pcode=RELEASE.pcode)left join product on product.pno1=RELEASEdetail.pno1 " & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and RELEASEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "

                sqlPack = "select '2' as Type1,product.pname as product, PRODDETAIL,batchtoprint2 as batchtoprint,packdetail.batchno as batchno,'SCHA-' + STR(pack.INVNO) as invno," & _
                    "pack.INVDATE as invdate,party.pname as pname,packdetail.quantity as quantity,packdetail.freequantity as free,repqty as repl," & _
                    " packdetail.rate as rate,  quantity+freequantity+repqty-convqty as b_qty," & _
                    " packdetail.amount as amt,pack.remarks as remarks,packdetail.godownname AS GODOWN from ((packdetail" & _
                    " inner join pack on packdetail.INVNO = pack.INVNO)left join party on party.pcode=pack.pcode)left join product on product.pno1=packdetail.pno1" & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "# and convert=false and Convert_Tout=false and packdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "

                sqlChallan = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,CHALLANdetail.batchno as batchno,'CH-' + STR(CHALLAN.SNO) as SNO," & _
                    "CHALLAN.INVDATE as invdate,party.pname as pname,CHALLANdetail.qtybilled as quantity,CHALLANdetail.qtyfree as free,challandetail.qtyrepl as repl," & _
                    " challandetail.actualrate as rate,qtybilled+qtyfree+qtyrepl-convqty as b_qty," & _
                    " CHALLANdetail.total as amt,CHALLAN.remarks as remarks,challandetail.godownname AS GODOWN from ((CHALLANdetail" & _
                    " inner join CHALLAN on CHALLANdetail.SNO = CHALLAN.SNO)left join party on party.pcode=CHALLAN.pcode)left join product on product.pno1=CHALLANdetail.pno1" & _
                    " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and convert=false and CHALLANdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & TmpStr & " "

                sqlSaleRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,salesreturndetail.batchno as batchno,'SALE R-' + SALE.INVNO as invno," & _
                   "SALE.INVDATE as invdate,party.pname as pname,salesreturndetail.quantity as quantity,salesreturndetail.quantityfree as free,0 as repl," & _
                   " salesreturndetail.rate1 as rate,  salesreturndetail.quantity+salesreturndetail.quantityfree as b_qty," & _
                   " salesreturndetail.amount as amt,SALE.remarks as remarks,salesreturndetail.godownname AS GODOWN from ((salesreturndetail" & _
                   " inner join SALE on salesreturndetail.creditno = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=salesreturndetail.pno1" & _
                   " where (creditno in (select sale.invno from sale where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  )" & _
                   " and (salesreturndetail.status='F' and salesreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & "))" & TmpStr & " "

                sqlToutRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,toutreturndetail.batchno as batchno,'TOUT R-' + (TRANSFEROUT.INVNO) as invno," & _
                   "TRANSFEROUT.INVDATE as invdate,party.pname as pname,toutreturndetail.quantity as quantity,toutreturndetail.quantityfree as free,0 as repl," & _
                   " toutreturndetail.rate1 as rate,  toutreturndetail.quantity+toutreturndetail.quantityfree as b_qty," & _
                       " toutreturndetail.amount as amt,TRANSFEROUT.remarks as remarks,TOUTreturndetail.godownname AS GODOWN from ((toutreturndetail" & _
                   " inner join TRANSFEROUT on toutreturndetail.creditno = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=toutreturndetail.pno1" & _
                   " where (creditno in (select TRANSFEROUT.invno from TRANSFEROUT where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  )" & _
                   " and (toutreturndetail.status='F' and toutreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & "))" & TmpStr & " "

                sqlPackRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PACKreturndetail.batchno as batchno,'PACK RT-' + STR(PACK.INVNO) as invno," & _
                    "PACK.INVDATE as invdate,party.pname as pname,PACKreturndetail.quantity as quantity,PACKreturndetail.quantityfree as free,0 as repl," & _
                    " PACKreturndETAIL.rate1 as rate,PACKreturndetail.quantity+PACKreturndetail.quantityfree as b_qty," & _
                    " PACKreturndetail.amount as amt,PACK.remarks as remarks,PackReturnDetail.godownname AS GODOWN from ((PACKreturndetail" & _
                    " inner join PACK on PACKreturndetail.creditno = PACK.INVNO)left join party on party.pcode=PACK.pcode)left join product on product.pno1=PACKreturndetail.pno1" & _
                    " where (creditno in (select PACK.invno from PACK where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "# AND convert=false ) and (PACKreturndetail.status='F' and PACKreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & "))" & TmpStr & " "

                sqlProcOut = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingoutdetail.batchno as batchno,'" & ConvOutWord & "'+ STR(processing.processingname) as invno," & _
                    "Processing.dateofprocessing as invdate,product.pname as pname,processingoutdetail.outpno1qty as quantity,0 as free,0 as repl," & _
                    " processingoutdetail.rate as rate,processingoutdetail.outpno1qty as b_qty," & _
                    " processingoutdetail.outpno1qty*processingoutdetail.rate as amt,PROCESSING.remarks as remarks,processingoutdetail.godownname AS GODOWN from (processingoutdetail" & _
                    " inner join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingoutdetail.outpno1" & _
                    " where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and PROCESSINGOUTDETAIL.outpno1=" & RTrim(LTrim(Str(prd1))) & outcon & " "

                sqlProcIn = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingINdetail.batchno as batchno,'" & ConvInWord & "' + STR(processing.processingname) as invno," & _
                    "Processing.dateofprocessing as invdate,product.pname as pname,processingINdetail.INpno1qty as quantity,0 as free,0 as repl," & _
                    " processingINdetail.rate as rate,processingINdetail.INpno1qty as b_qty," & _
                    " processingINdetail.INpno1qty*processingINdetail.rate as amt,PROCESSING.remarks as remarks,processingINdetail.godownname AS GODOWN from (processingINdetail" & _
                    " inner join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingINdetail.INpno1" & _
                    " where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and PROCESSINGINDETAIL.INpno1=" & RTrim(LTrim(Str(prd1))) & incon & " "

            Else

                sqlPur = "select '1' as Type1,product.pname as product, PRODDETAIL,'' as batchtoprint,purchasedetail.batchno as batchno,('PUR-'+ purchase.sno+'/'+PURCHASE.INVNO) as invno," & _
           "purchase.sdate as invdate,party.pname as pname,purchasedetail.qtybilled as quantity,purchasedetail.qtyfree as free,purchasedetail.qtyrepl as repl," & _
           " (purchasedetail.purchaserate + purchasedetail.excise) as rate,  (qtybilled+qtyfree+qtyrepl) as b_qty," & _
           " purchasedetail.qtybilled*(purchasedetail.purchaserate+purchasedetail.Excise) as amt,purchase.remarks as remarks,purchasedetail.godownname AS GODOWN from ((purchasedetail" & _
           " inner join purchase on purchasedetail.sno = purchase.sno)left join party on party.pcode=purchase.pcode)left join product on product.pno1=purchasedetail.pno1" & _
                  " where purchase.sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and purchasedetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND PARTY.PCODE IN (" & P_TPROD2 & ") " & TmpStr


                sqlCdt = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,creditdetail.batchno as batchno,('CDT-'+ credit.creditno) as invno," & _
            "credit.creditdate as invdate,party.pname as pname,creditdetail.quantity as quantity,creditdetail.quantityfree as free,0 as repl," & _
            " creditdetail.rate1 as rate,  creditdetail.quantity+creditdetail.quantityfree as b_qty," & _
            " creditdetail.amount as amt,credit.remarks as remarks,creditdetail.godownname AS GODOWN from ((creditdetail" & _
            " inner join credit on creditdetail.creditno = credit.creditno)left join party on party.pcode=credit.pcode)left join product on product.pno1=creditdetail.pno1" & _
            " where credit.creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (creditdetail.status='F' and creditdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlTin = "select '1' as Type1,product.pname as product,PRODDETAIL,'' as batchtoprint,transferindetail.batchno as batchno,('TIN-'+ transferin.sno+'/'+TRANSFERIN.INVNO) as invno," & _
                 "transferin.sdate as invdate,party.pname as pname,transferindetail.qtybilled as quantity,transferindetail.qtyfree as free,transferindetail.qtyrepl as repl," & _
                 " transferindetail.purchaserate + transferindetail.excise as rate,  qtybilled+qtyfree+qtyrepl as b_qty," & _
                 " transferindetail.qtybilled*(transferindetail.purchaserate+transferindetail.Excise) as amt,transferin.remarks as remarks,transferindetail.godownname AS GODOWN from ((transferindetail" & _
                " inner join transferin on transferindetail.sno = transferin.sno)left join party on party.pcode=transferin.pcode)left join product on product.pno1=transferindetail.pno1" & _
             " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    and (transferindetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlHold = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,holddetail.batchno as batchno,'HOLD-' + STR(hold.invno) as invno," & _
               "hold.invdate as invdate,party.pname as pname,holddetail.quantity as quantity,holddetail.freequantity as free,0 as repl," & _
               " holddetail.rate as rate,  holddetail.quantity+holddetail.freequantity as b_qty," & _
               " holddetail.amount as amt,hold.remarks as remarks,holddetail.godownname from ((holddetail" & _
               " inner join hold on holddetail.invno = hold.invno)left join party on party.pcode=hold.pcode)left join product on product.pno1=holddetail.pno1" & _
               " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and holddetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND HOLD.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlSurplus = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SURPLUSdetail.batchno as batchno,'SURPLUS-' + STR(SURPLUS.invno) as invno," & _
                            "SURPLUS.invdate as invdate,party.pname as pname,SURPLUSdetail.quantity as quantity,SURPLUSdetail.freequantity as free,0 as repl," & _
                            " SURPLUSdetail.rate as rate,  SURPLUSdetail.quantity+SURPLUSdetail.freequantity as b_qty," & _
                            " SURPLUSdetail.amount as amt,SURPLUS.remarks as remarks,surplusdetail.godownname AS GODOWN from ((SURPLUSdetail" & _
                            " inner join SURPLUS on SURPLUSdetail.invno = SURPLUS.invno)left join party on party.pcode=SURPLUS.pcode)left join product on product.pno1=SURPLUSdetail.pno1 " & _
                            " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and SURPLUSdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlSale = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,SALEdetail.batchno +iif(len(rtrim(ltrim(saledetail.batchtoprint)))>0,' ['+ saledetail.batchtoprint +']','') AS batchno,('SALE-'+ SALE.INVNO) as invno," & _
                "SALE.INVDATE as invdate,party.pname as pname,SALEdetail.quantity as quantity,SALEdetail.freequantity as free,SALEdetail.repqty as repl," & _
                " SALEdetail.rate + SALEdetail.excise as rate,  saledetail.quantity+SALEDETAIL.freequantity+saledetail.repqty as b_qty," & _
                " SALEdetail.quantity*(SALEdetail.RATE+SALEdetail.Excise) as amt,SALE.remarks as remarks,saledetail.godownname AS GODOWN from ((SALEdetail" & _
                " inner join SALE on SALEdetail.INVNO = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=SALEdetail.pno1" & _
                " where sale.invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and saledetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlSample = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SAMPLEdetail.batchno as batchno,'SAMPLE-' & SAMPLE.INVNO as invno," & _
                "SAMPLE.INVDATE as invdate,party.pname as pname,SAMPLEdetail.quantity as quantity,SAMPLEdetail.freequantity as free,0 as repl," & _
                " SAMPLEdetail.rate as rate,  SAMPLEdetail.quantity+SAMPLEdetail.freequantity as b_qty," & _
                " SAMPLEdetail.amount as amt,SAMPLE.remarks as remarks,sampledetail.godownname AS GODOWN from ((SAMPLEdetail" & _
                " inner join SAMPLE on SAMPLEdetail.INVNO = SAMPLE.INVNO)left join party on party.pcode=SAMPLE.pcode)left join product on product.pno1=SAMPLEdetail.pno1" & _
                " where (invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   ) and (SAMPLEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlTout = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,TRANSFEROUTdetail.batchno as batchno,('TOUT-'+ TRANSFEROUT.INVNO) as invno," & _
                "TRANSFEROUT.INVDATE as invdate,party.pname as pname,TRANSFEROUTdetail.quantity as quantity,TRANSFEROUTdetail.freequantity as free,TRANSFEROUTdetail.repqty as repl," & _
                " TRANSFEROUTdetail.rate  as rate,  TRANSFEROUTdetail.quantity+TRANSFEROUTDETAIL.freequantity+TRANSFEROUTdetail.repqty as b_qty," & _
                " TRANSFEROUTdetail.quantity*(TRANSFEROUTdetail.RATE) as amt,TRANSFEROUT.remarks as remarks,transferoutdetail.godownname AS GODOWN from ((TRANSFEROUTdetail" & _
                " inner join TRANSFEROUT on TRANSFEROUTdetail.INVNO = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=TRANSFEROUTdetail.pno1" & _
                " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    and (TRANSFEROUTdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlDbt = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,DEBITdetail.batchno as batchno,('DBT-'+ DEBIT.creditno) as invno," & _
                "DEBIT.creditdate as invdate,party.pname as pname,DEBITdetail.quantity as quantity,DEBITdetail.quantityfree as free,0 as repl," & _
                " DEBITdetail.rate1 as rate,  DEBITdetail.quantity+DEBITdetail.quantityfree as b_qty," & _
                " DEBITdetail.amount as amt,DEBIT.remarks as remarks,debitdetail.godownname AS GODOWN from ((DEBITdetail" & _
                " inner join DEBIT on debitdetail.creditno = DEBIT.creditno)left join party on party.pcode=DEBIT.pcode)left join product on product.pno1=DEBITdetail.pno1" & _
                " where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (debitdetail.status='F' and debitdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlPurRet = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PURRETURNDETAIL.batchno as batchno,'PUR R-' + STR(PURCHASE.sno) as invno," & _
                "PURCHASE.INVDATE as invdate,party.pname as pname,PURRETURNDETAIL.quantity as quantity,PURRETURNDETAIL.quantityfree as free,0 as repl," & _
                " PURRETURNDETAIL.rate1 as rate,  PURRETURNDETAIL.quantity+PURRETURNDETAIL.quantityfree as b_qty," & _
                " PURRETURNDETAIL.amount as amt,PURCHASE.remarks as remarks,PurReturnDetail.godownname AS GODOWN from ((PURRETURNDETAIL" & _
                " inner join PURCHASE on PURRETURNDETAIL.creditno = PURCHASE.sno)left join party on party.pcode=PURCHASE.pcode)left join product on product.pno1=PURRETURNDETAIL.pno1" & _
                " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (PURRETURNDETAIL.status='F' and PURRETURNDETAIL.pno1=" & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlTinRet = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,TINRETURNDETAIL.batchno as batchno,'TIN R-' + STR(TRANSFERIN.sno) as invno," & _
                "TRANSFERIN.INVDATE as invdate,party.pname as pname,TINRETURNDETAIL.quantity as quantity,TINRETURNDETAIL.quantityfree as free,0 as repl," & _
                " TINRETURNDETAIL.rate1 as rate,  TINRETURNDETAIL.quantity+TINRETURNDETAIL.quantityfree as b_qty," & _
                " TINRETURNDETAIL.amount as amt,TRANSFERIN.remarks as remarks,TINReturnDetail.godownname AS GODOWN from ((TINRETURNDETAIL" & _
                " inner join TRANSFERIN on TINRETURNDETAIL.creditno = TRANSFERIN.sno)left join party on party.pcode=TRANSFERIN.pcode)left join product on product.pno1=TINRETURNDETAIL.pno1" & _
                " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (TINRETURNDETAIL.status='F' and TINRETURNDETAIL.pno1=" & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlBreakage = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,BREAKAGEdetail.batchno as batchno,'BREAKAGE-' + STR(BREAKAGE.invno) as invno," & _
                "BREAKAGE.invdate as invdate,party.pname as pname,BREAKAGEdetail.quantity as quantity,BREAKAGEdetail.freequantity as free,0 as repl," & _
                " BREAKAGEdetail.rate as rate,  BREAKAGEdetail.quantity+BREAKAGEdetail.freequantity as b_qty," & _
                " BREAKAGEdetail.amount as amt,BREAKAGE.remarks as remarks,breakagedetail.godownname AS GODOWN from ((BREAKAGEdetail" & _
                " inner join BREAKAGE on BREAKAGEdetail.invno = BREAKAGE.invno)left join party on party.pcode=BREAKAGE.pcode)left join product on product.pno1=BREAKAGEdetail.pno1" & _
                " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and BREAKAGEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND BREAKAGE.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlShortage = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SHORTAGEdetail.batchno as batchno,'SHORTAGE-' + STR(SHORTAGE.invno) as invno," & _
                "SHORTAGE.invdate as invdate,party.pname as pname,SHORTAGEdetail.quantity as quantity,SHORTAGEdetail.freequantity as free,0 as repl," & _
                " SHORTAGEdetail.rate as rate,  SHORTAGEdetail.quantity+SHORTAGEdetail.freequantity as b_qty," & _
                " SHORTAGEdetail.amount as amt,SHORTAGE.remarks as remarks,shortagedetail.godownname AS GODOWN from ((SHORTAGEdetail" & _
                " inner join SHORTAGE on SHORTAGEdetail.invno = SHORTAGE.invno)left join party on party.pcode=SHORTAGE.pcode)left join product on product.pno1=SHORTAGEdetail.pno1 " & _
                " where ((invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and SHORTAGEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & ") AND SHORTAGE.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlReplIn = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEINdetail.batchno as batchno,'REPL IN-' + STR(REPLACEIN.creditno) as invno," & _
                    "REPLACEIN.creditdate as invdate,party.pname as pname,REPLACEINdetail.quantity as quantity,REPLACEINdetail.quantityfree as free,0 as repl," & _
                    " REPLACEINdetail.rate1 as rate,  REPLACEINdetail.quantity+REPLACEINdetail.quantityfree as b_qty," & _
                    " REPLACEINdetail.amount as amt,REPLACEIN.remarks as remarks,replaceindetail.godownname AS GODOWN from ((REPLACEINdetail" & _
                    " inner join REPLACEIN on REPLACEINdetail.creditno = REPLACEIN.CREDITNO)left join party on party.pcode=REPLACEIN.pcode)left join product on product.pno1=REPLACEINdetail.pno1" & _
                    " where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (REPLACEINdetail.status='F' and REPLACEINdetail.pno1=" & RTrim(LTrim(Str(prd1))) & ") AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlReplOut = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEOUTdetail.batchno as batchno,'REPL OUT-' + STR(REPLACEOUT.INVNO) as invno," & _
                    "REPLACEOUT.INVDATE as invdate,party.pname as pname,REPLACEOUTdetail.quantity as quantity,REPLACEOUTdetail.freequantity as free,0 as repl," & _
                    " REPLACEOUTdetail.rate as rate,  REPLACEOUTdetail.quantity+replaceoutdetail.freequantity as b_qty," & _
                    " REPLACEOUTdetail.amount as amt,REPLACEOUT.remarks as remarks,replaceoutdetail.godownname AS GODOWN from ((REPLACEOUTdetail" & _
                    " inner join REPLACEOUT on REPLACEOUTdetail.INVNO = REPLACEOUT.INVNO)left join party on party.pcode=REPLACEOUT.pcode)left join product on product.pno1=REPLACEOUTdetail.pno1 " & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and REPLACEOUTdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlRelease = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,RELEASEdetail.batchno as batchno,'REL IN-' + STR(RELEASE.INVNO) as invno," & _
                    "RELEASE.INVDATE as invdate,party.pname as pname,RELEASEdetail.quantity as quantity,RELEASEdetail.freequantity as free,0 as repl," & _
                    " RELEASEdetail.rate as rate,  RELEASEdetail.quantity+RELEASEdetail.freequantity as b_qty," & _
                    " RELEASEdetail.amount as amt,RELEASE.remarks as remarks,RELEASEdetail.godownname AS GODOWN from ((RELEASEdetail" & _
                    " inner join RELEASE on RELEASEdetail.INVNO = RELEASE.INVNO)left join party on party.pcode=RELEASE.pcode)left join product on product.pno1=RELEASEdetail.pno1 " & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and RELEASEdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlPack = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,packdetail.batchno as batchno,'SCHA-' + STR(pack.INVNO) as invno," & _
                    "pack.INVDATE as invdate,party.pname as pname,packdetail.quantity as quantity,packdetail.freequantity as free,repqty as repl," & _
                    " packdetail.rate as rate,  quantity+freequantity+repqty-convqty as b_qty," & _
                    " packdetail.amount as amt,pack.remarks as remarks,packdetail.godownname AS GODOWN from ((packdetail" & _
                    " inner join pack on packdetail.INVNO = pack.INVNO)left join party on party.pcode=pack.pcode)left join product on product.pno1=packdetail.pno1" & _
                    " where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and packdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " and convert=false and Convert_Tout=false AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlChallan = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,CHALLANdetail.batchno as batchno,'CH-' + STR(CHALLAN.SNO) as SNO," & _
                    "CHALLAN.INVDATE as invdate,party.pname as pname,CHALLANdetail.qtybilled as quantity,CHALLANdetail.qtyfree as free,challandetail.qtyrepl as repl," & _
                   " challandetail.actualrate as rate,qtybilled+qtyfree+qtyrepl-convqty as b_qty," & _
                    " CHALLANdetail.total as amt,CHALLAN.remarks as remarks,challandetail.godownname AS GODOWN from ((CHALLANdetail" & _
                    " inner join CHALLAN on CHALLANdetail.SNO = CHALLAN.SNO)left join party on party.pcode=CHALLAN.pcode)left join product on product.pno1=CHALLANdetail.pno1" & _
                    " where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and CHALLANdetail.pno1 = " & RTrim(LTrim(Str(prd1))) & " and convert=false AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr


                sqlSaleRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,salesreturndetail.batchno as batchno,'SALE R-' + SALE.INVNO as invno," & _
                   "SALE.INVDATE as invdate,party.pname as pname,salesreturndetail.quantity as quantity,salesreturndetail.quantityfree as free,0 as repl," & _
                   " salesreturndetail.rate1 as rate,  salesreturndetail.quantity+salesreturndetail.quantityfree as b_qty," & _
                   " salesreturndetail.amount as amt,SALE.remarks as remarks,salesreturndetail.godownname AS GODOWN from ((salesreturndetail" & _
                   " inner join SALE on salesreturndetail.creditno = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=salesreturndetail.pno1" & _
                   " where (creditno in (select sale.invno from sale where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  )" & _
                   " and (salesreturndetail.status='F' and salesreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlToutRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,toutreturndetail.batchno as batchno,'TOUT R-' + (TRANSFEROUT.INVNO) as invno," & _
                   "TRANSFEROUT.INVDATE as invdate,party.pname as pname,toutreturndetail.quantity as quantity,toutreturndetail.quantityfree as free,0 as repl," & _
                   " toutreturndetail.rate1 as rate,  toutreturndetail.quantity+toutreturndetail.quantityfree as b_qty," & _
                       " toutreturndetail.amount as amt,TRANSFEROUT.remarks as remarks,TOUTreturndetail.godownname AS GODOWN from ((toutreturndetail" & _
                   " inner join TRANSFEROUT on toutreturndetail.creditno = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=toutreturndetail.pno1" & _
                   " where (creditno in (select TRANSFEROUT.invno from TRANSFEROUT where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  )" & _
                   " and (toutreturndetail.status='F' and toutreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & TmpStr

                sqlPackRet = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PACKreturndetail.batchno as batchno,'PACK RT-' + STR(PACK.INVNO) as invno," & _
                    "PACK.INVDATE as invdate,party.pname as pname,PACKreturndetail.quantity as quantity,PACKreturndetail.quantityfree as free,0 as repl," & _
                    " PACKreturndETAIL.rate1 as rate,PACKreturndetail.quantity+PACKreturndetail.quantityfree as b_qty," & _
                    " PACKreturndetail.amount as amt,PACK.remarks as remarks,PackReturnDetail.godownname AS GODOWN from ((PACKreturndetail" & _
                    " inner join PACK on PACKreturndetail.creditno = PACK.INVNO)left join party on party.pcode=PACK.pcode)left join product on product.pno1=PACKreturndetail.pno1" & _
                    " where (creditno in (select PACK.invno from PACK where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  )" & _
                    " and (PACKreturndetail.status='F' and PACKreturndetail.pno1=" & RTrim(LTrim(Str(prd1))) & ")) AND PACK.PCODE IN (" & P_TPROD2 & ") " & TmpStr

                sqlProcOut = "select '1' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingoutdetail.batchno as batchno,'" & ConvOutWord & "'+ STR(processing.processingname) as invno," & _
                     "Processing.dateofprocessing as invdate,product.pname as pname,processingoutdetail.outpno1qty as quantity,0 as free,0 as repl," & _
                     " processingoutdetail.rate as rate,processingoutdetail.outpno1qty as b_qty," & _
                     " processingoutdetail.outpno1qty*processingoutdetail.rate as amt,PROCESSING.remarks as remarks,processingoutdetail.godownname AS GODOWN from (processingoutdetail" & _
                     " inner join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingoutdetail.outpno1" & _
                     " where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and PROCESSINGOUTDETAIL.outpno1=" & RTrim(LTrim(Str(prd1))) & outcon & " "

                sqlProcIn = "select '2' as Type1,product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingINdetail.batchno as batchno,'" & ConvInWord & "' +STR(processing.processingname) as invno," & _
                     "Processing.dateofprocessing as invdate,product.pname as pname,processingINdetail.INpno1qty as quantity,0 as free,0 as repl," & _
                     " processingINdetail.rate as rate,processingINdetail.INpno1qty as b_qty," & _
                     " processingINdetail.INpno1qty*processingINdetail.rate as amt,PROCESSING.remarks as remarks,processingINdetail.godownname AS GODOWN from (processingINdetail" & _
                     " inner join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingINdetail.INpno1" & _
                     " where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and PROCESSINGINDETAIL.INpno1=" & RTrim(LTrim(Str(prd1))) & incon & " "

            End If
            If TableExist = True Then

                sbquery = sqlPur & " Union ALL " & sqlCdt & " Union ALL " & sqlTin & " Union ALL " & sqlHold & " Union ALL " & sqlSurplus & _
                    " Union ALL " & sqlSale & " Union ALL " & sqlSample & " Union ALL " & sqlTout & " Union ALL " & sqlDbt & _
                    " Union ALL " & sqlPurRet & " Union ALL " & sqlTinRet & " Union ALL " & sqlBreakage & " Union ALL " & sqlShortage & _
                    " Union ALL " & sqlReplIn & " Union ALL " & sqlReplOut & " Union ALL " & sqlRelease & " Union ALL " & sqlPack & _
                    " Union ALL " & sqlChallan & " Union ALL " & sqlSaleRet & " Union ALL " & sqlToutRet & " Union ALL " & sqlPackRet & _
                    " Union ALL " & sqlProcOut & " Union ALL " & sqlProcIn & " order by invdate,Type1"
            Else


                sbquery = sqlPur & " Union ALL " & sqlCdt & " Union ALL " & sqlTin & " Union ALL " & sqlHold & " Union ALL " & sqlSurplus & _
                    " Union ALL " & sqlSale & " Union ALL " & sqlSample & " Union ALL " & sqlTout & " Union ALL " & sqlDbt & _
                    " Union ALL " & sqlPurRet & " Union ALL " & sqlTinRet & " Union ALL " & sqlBreakage & " Union ALL " & sqlShortage & _
                    " Union ALL " & sqlReplIn & " Union ALL " & sqlReplOut & " Union ALL " & sqlRelease & " Union ALL " & sqlPack & _
                    " Union ALL " & sqlChallan & " Union ALL " & sqlSaleRet & " Union ALL " & sqlToutRet & " Union ALL " & sqlPackRet & _
                    " order by invdate,Type1"

            End If

            If Not IsNothing(rs2) AndAlso rs2.State = 1 Then rs2.Close()
            rs2 = Nothing
            rs2 = New ADODB.Recordset

            rs2.Open(sbquery, conn1, CursorTypeEnum.adOpenDynamic)

            openingqty = ReturnOpeningStock(prd1, cdt1, constring, "", CStr(BATCH_NO))

            n = n + 1

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.set_TextMatrix(n, 3, ("OPENING"))

            myform.MSHFlexGrid1.set_TextMatrix(n, 2, rs1.Fields("pname").Value)
            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 2
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            If compselec = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(n, myform.MSHFlexGrid1.get_Cols - 1, rs1.Fields("compname").Value)
            End If


            myform.MSHFlexGrid1.set_TextMatrix(n, 4, Format(Val(openingqty), "#########0.0##"))
            If showop_In_tot > 0 Then
                qty_in = Val(openingqty)
            End If

            n = n + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            Do While rs2.State = 1 AndAlso Not rs2.EOF


                myform.MSHFlexGrid1.set_TextMatrix(n, 0, Format(rs2.Fields("INVDATE").Value, "dd/MM/yy"))

                myform.MSHFlexGrid1.set_TextMatrix(n, 1, rs2.Fields("invno").Value)
                If Not IsDBNull(rs2.Fields("pname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(n, 2, rs2.Fields("pname").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(n, 3, rs2.Fields("batchno").Value)
                If rs2.Fields("type1").Value = 1 Then 'in 
                    myform.MSHFlexGrid1.set_TextMatrix(n, 4, Format(rs2.Fields("quantity").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 5, Format(rs2.Fields("free").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 6, Format(rs2.Fields("repl").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 7, Format(rs2.Fields("b_qty").Value, "######0.0"))


                    qty_in = CDbl(qty_in + rs2.Fields("quantity").Value)
                    free_in = CDbl(free_in + rs2.Fields("free").Value)
                    rpl_in = CDbl(rpl_in + rs2.Fields("repl").Value)

                    openingqty = CDbl(openingqty + rs2.Fields("b_qty").Value)
                    openstocktr = CDbl(openstocktr + rs2.Fields("b_qty").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(n, 8, Format(rs2.Fields("quantity").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 9, Format(rs2.Fields("free").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 10, Format(rs2.Fields("repl").Value, "######0.0"))
                    myform.MSHFlexGrid1.set_TextMatrix(n, 11, Format(rs2.Fields("b_qty").Value, "######0.0"))

                    qty_out = CDbl(qty_out + rs2.Fields("quantity").Value)
                    free_out = CDbl(free_out + rs2.Fields("free").Value)
                    rpl_out = CDbl(rpl_out + rs2.Fields("repl").Value)
                    openingqty = CDbl(openingqty - rs2.Fields("b_qty").Value)
                    openstock = CDbl(openstock + rs2.Fields("b_qty").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(n, 12, Format(rs2.Fields("rate").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(n, 13, openingqty)

                myform.MSHFlexGrid1.set_TextMatrix(n, 14, Format(rs2.Fields("amt").Value, "########0.00"))
                If Not IsDBNull(rs2.Fields("remarks").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(n, 15, rs2.Fields("remarks").Value)
                End If
                If Not IsDBNull(rs2.Fields("GODOWN").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(n, 16, rs2.Fields("GODOWN").Value)
                End If
                If ItemCount = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(n, 17, rs2.Fields("BATCHTOPRINT").Value)
                End If
                Dim prem As String = ""
                If Not IsDBNull(rs2.Fields("PRODDETAIL").Value) Then
                    prem = Replace(rs2.Fields("PRODDETAIL").Value, Chr(13) & Chr(10), ":")
                End If
                If compselec = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(n, myform.MSHFlexGrid1.get_Cols - 2, prem)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(n, myform.MSHFlexGrid1.get_Cols - 1, prem)
                End If


                n = n + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                rs2.MoveNext()

            Loop

            If IsNothing(rs2) = False Then
                If rs2.State = 1 Then
                    rs2.Close()
                    rs2 = Nothing
                End If
            End If

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 2
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 2, "Total")

            myform.MSHFlexGrid1.set_TextMatrix(n, 4, Format(Val(qty_in), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 5, Format(Val(free_in), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 6, rpl_in)

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 7, Format(Val(openstocktr), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 8, Format(Val(qty_out), "########0.0##"))


            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 9, Format(Val(free_out), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 9
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 10, rpl_out)

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 11, Format(Val(openstock), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 11
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(n, 13, Format(Val(openingqty), "########0.0##"))

            myform.MSHFlexGrid1.Row = n
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            n = n + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            qty_in = 0
            free_in = 0
            rpl_in = 0
            qty_out = 0
            free_out = 0
            rpl_out = 0
            openingqty = 0

            rs1.MoveNext()
        Loop

        myform.MSHFlexGrid1.fixedrows = 1

        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then
                rs1.Close()
                rs1 = Nothing
            End If
        End If
        pmsCloseProcess(ProgressLngHandle)
        conn1.Close()


    End Sub

End Class
