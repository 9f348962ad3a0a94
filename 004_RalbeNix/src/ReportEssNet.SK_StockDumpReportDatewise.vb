Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports ADODB
Imports RalbeNix.SK_ModBackupntutf8
Imports RalbeNix.SK_ModGlobal
Partial Public Class ReportEssNet


    Public Sub SK_StockDumpReportDatewise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOMP As Object, ByVal P_Nc As Object, ByVal P_SRS As Object, ByVal P_Hd As Object, ByVal prd As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim P_err As New clsPmsErrorLog

        Dim conSK As Connection

        conSK = New Connection
        conSK.Open(constring)

        Dim P_strdate As String
        Dim V_SQL As String
        Dim P_Com As String
        Dim P_Pname As String
        Dim P_date6 As String
        Dim P_Date20 As String
        Dim C_Com1 As String
        Dim P_Fname As String
        Dim RDConstr As String
        Dim Rpath As String
        Dim strDetectDate As String
        Dim p_stockdate As String
        Dim P_IntRate As String
        Dim P_date66 As String
        Dim P_Date2 As String
        Dim P_SaleDate As String
        Dim P_DataPath As String
        Dim P_date4 As String
        Dim v_dumppur As String
        Dim v_dumptrin As String
        Dim v_dumpinfo As String
        Dim v_dumpall As String
        Dim P_date0 As String
        Dim P_Today As String
        Dim p_batchno1 As String
        Dim p_refdate As String
        Dim p_Batchno As String
        Dim p_pmon As String
        Dim P_Batch As String
        Dim p_Pno As String
        Dim p_cldate1 As String
        Dim P_rdt0 As String
        Dim p_invdate As String
        Dim p_pdt As String
        Dim p_refno As String

        Dim P_nmon As Double
        Dim Ptot As Double
        Dim p_pint As Double
        Dim P_days As Double
        Dim p_pmon1 As Double
        Dim p_qty As Double
        Dim P_nmon1 As Double
        Dim P_cl As Double
        Dim p_tqty As Double
        Dim p_tot As Double

        Dim p_fld As Integer
        Dim P_RowCnt As Integer
        Dim i2 As Integer
        Dim j As Integer
        Dim i1 As Integer
        Dim P_SR As Integer
        Dim P_Count As Integer
        Dim i As Integer
        Dim nRds As Integer

        Dim I_long As Long

        Dim P_Pname1() As String
        Dim p_Pname11() As String

        Dim rssk_grid As New Recordset

        Dim Rcon() As Connection
        Dim rstdump() As Recordset
        Dim rstopdump() As Recordset

        Dim dtDUMPInfoMaster As Dictionary(Of String, Object()) = Nothing
        Dim dtDUMPInfoTrans As Dictionary(Of String, Object()) = Nothing
        Dim arrDumpInfo() As Object = Nothing

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| DUMP LIST REPORT || "
        If prd = 0 Then
            myform.Label3.Text = "Company Stock Dump Report "
        Else
            myform.Label3.Text = "Product Stock Dump Report "
        End If

        P_Today = Format(Today, "MM/dd/yyyy")
        P_IntRate = "Select rate From InterestRate Where Fdate <= #" & P_Today & "# And Tdate >= #" & P_Today & "#"

        v_dumppur = "Select 'A' As Type1,Purchasedetail.Pno1 As Pno1,Purchasedetail.Batchno As Batchno,Purchase.type As Type,Purchase.Sno As Sno,Purchase.Invno As Invno, Purchase.Sdate As Sdate,Purchase.Invdate As Invdate,Ltrim(Rtrim(Str(Purchasedetail.Pno1)))+ Purchasedetail.Batchno As Infocode  From Purchase INNER JOIN Purchasedetail On Purchase.Sno = Purchasedetail.Sno"
        v_dumptrin = "Select 'B' As Type1,Transferindetail.Pno1 As Pno1,Transferindetail.Batchno As Batchno , Transferin.Type As Type,Transferin.Sno As Sno,Transferin.Invno As Invno, Transferin.Sdate As Sdate,Transferin.Invdate As Invdate,Ltrim(Rtrim(Str(Transferindetail.Pno1)))+ Transferindetail.Batchno As Infocode From Transferin INNER JOIN Transferindetail On Transferin.Sno = Transferindetail.Sno"
        v_dumpinfo = "Select ProdStockopening.Pno1 As Pno1,Prodstockopening.Batchno As Batchno , 'OPENING' As Type,'STOCK' As Sno,'STOCK OPENING' As Invno, (Select yearfrom From Dt) As Sdate,(Select yearTo From Dt) As Invdate,Ltrim(Rtrim(Str(Prodstockopening.Pno1)))+ Prodstockopening.Batchno As Infocode From Prodstockopening Order By ProdStockopening.Pno1,Prodstockopening.Batchno"
        v_dumpall = v_dumppur & " UNION " & v_dumptrin & " Order By Type1,Pno1,Batchno,Sdate,Sno,Invdate,Invno"

        rssk_grid = Nothing
        rssk_grid = New Recordset
        rssk_grid.Open("Select * From companylist", conSK, CursorTypeEnum.adOpenStatic)
        i = rssk_grid.RecordCount
        If i > 0 Then

            nRds = i

            i = i - 1
            If i < 0 Then
                i = 0
            End If
            ReDim Rcon(i)
            ReDim rstdump(i)
            ReDim rstopdump(i)

            If pmsUseFastMode Then
                dtDUMPInfoMaster = New System.Collections.Generic.Dictionary(Of String, Object())
                dtDUMPInfoTrans = New System.Collections.Generic.Dictionary(Of String, Object())
            End If

            p_fld = 0
            While Not rssk_grid.EOF

                P_Fname = rssk_grid.Fields("Datafile").Value
                Rpath = P_DataPath & P_Fname
                RDConstr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Rpath & ".mdb;Persist Security Info=False"

                Rcon(p_fld) = New Connection
                rstdump(p_fld) = New Recordset
                rstopdump(p_fld) = New Recordset

                Rcon(p_fld).Open(RDConstr)

                rstdump(p_fld).Open(v_dumpall, Rcon(p_fld), CursorTypeEnum.adOpenStatic)
                rstopdump(p_fld).Open(v_dumpinfo, Rcon(p_fld), CursorTypeEnum.adOpenStatic)

                If pmsUseFastMode Then
                    PmsLoadDumpListInfo(rstdump(p_fld), dtDUMPInfoMaster)
                    PmsLoadDumpListInfo(rstopdump(p_fld), dtDUMPInfoTrans)
                End If

                p_fld = p_fld + 1
                rssk_grid.MoveNext()

            End While

        End If

        If Not IsNothing(rssk_grid) Then
            If rssk_grid.State = ADODB.ObjectStateEnum.adStateOpen Then
                rssk_grid.Close()
            End If
            rssk_grid = Nothing
        End If

        'Grid Header Creation Start
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 2


        myform.MSHFlexGrid1.set_Cols(19)
        If prd = 0 Then

            myform.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY / PRODUCT NAME")
            myform.MSHFlexGrid1.set_ColWidth(0, 3000)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        Else
            myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
            myform.MSHFlexGrid1.set_ColWidth(0, 2500)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "PACKING")
        myform.MSHFlexGrid1.set_ColWidth(1, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "BATCH NO")
        myform.MSHFlexGrid1.set_ColWidth(2, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "EXP DATE")
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "RACK")
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "CLOSING(Q)")
        myform.MSHFlexGrid1.set_ColWidth(5, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 6, P_Hd)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "CL AMT")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)


        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "PUR INV NO")
        myform.MSHFlexGrid1.set_ColWidth(8, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "PUR INV DATE")
        myform.MSHFlexGrid1.set_ColWidth(9, 2400)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "DUMP DAYS")
        myform.MSHFlexGrid1.set_ColWidth(10, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "INT@")
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 12, "INT AMT")
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)


        P_nmon = CDbl(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 13, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(13, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)


        P_nmon = Val(P_nmon) + Val(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 14, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(14, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)

        P_nmon = Val(P_nmon) + Val(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 15, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(15, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)

        P_nmon = Val(P_nmon) + Val(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 16, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(16, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)

        P_nmon = Val(P_nmon) + Val(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 17, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(17, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)

        P_nmon = Val(P_nmon) + Val(P_Nc)
        myform.MSHFlexGrid1.set_TextMatrix(0, 18, P_nmon & " MONTH")
        myform.MSHFlexGrid1.set_ColWidth(18, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(18, 7)


        'Grid Header Creation End

        ReDim P_Pname1(5)
        ReDim p_Pname11(5)
        P_cl = 0
        P_date0 = "Select Distinct Pno1 From Purchasedetail"
        P_date4 = "Select Distinct Batchno From Purchasedetail"

        P_Date2 = "Select Distinct Pno1 From Transferindetail"
        P_date66 = "Select Distinct Batchno From Transferindetail"
        P_SaleDate = "Select Distinct Saledetail.Pno1 From Saledetail INNER JOIN Sale On Saledetail.Invno = Sale.Invno Where datediff('d' , cdate(sale.invdate) ,#" & Format(cdt2, "MM/dd/yyyy") & "#)>=datediff('d',#" & Format(cdt1, "MM/dd/yyyy") & "#,#" & Format(cdt2, "MM/dd/yyyy") & "#)"
        P_strdate = "Select Distinct Transferoutdetail.Pno1 From Transferoutdetail INNER JOIN Transferout On Transferoutdetail.Invno = Transferout.Invno Where datediff('d' , cdate(Transferout.invdate) ,#" & Format(cdt2, "MM/dd/yyyy") & "#)>=datediff('d',#" & Format(cdt1, "MM/dd/yyyy") & "#,#" & Format(cdt2, "MM/dd/yyyy") & "#)"

        C_Com1 = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,Product.Rack As Rack,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno,Stock.Expdate As Expdate,Stock.Quantity As Qty," & P_SRS & " As Rate,(" & P_IntRate & ") As IntRate, last(purchase.sno) As Sno, last(Purchase.Type) As Type, Last(purchase.invno) As Invno, last(purchase.sdate) As Sdate, last(purchase.invdate) As Invdate FROM (((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN purchasedetail ON (Stock.batchno = purchasedetail.batchno) AND (Stock.pno1 = purchasedetail.pno1)) INNER JOIN purchase ON purchasedetail.sno = purchase.sno " & _
                 " Where Stock.Pno1 Not In (" & P_SaleDate & ") And Stock.Pno1 Not In (" & P_strdate & ") And Party.Pname In (" & P_TCOMP & ") And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname,Product.Rack, Stock.batchno, Stock.expdate, PRODUCT.pack1,Stock.Quantity, PRODUCT.pack2," & P_SRS & ""

        P_Date20 = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,Product.Rack As Rack,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno,Stock.Expdate As Expdate,Stock.Quantity As Qty," & P_SRS & " As Rate,(" & P_IntRate & ") As IntRate, Last(Transferin.sno) As Sno, Last(Transferin.Type) As Type,Last(Transferin.invno) As Invno, last(Transferin.sdate) As Sdate, Last(Transferin.invdate) As Invdate FROM (((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN Transferindetail ON (Stock.batchno = Transferindetail.batchno) AND (Stock.pno1 = Transferindetail.pno1)) INNER JOIN Transferin ON Transferindetail.sno = Transferin.sno " & _
                 " Where Stock.Pno1 Not In (" & P_SaleDate & ") And Stock.Pno1 Not In (" & P_strdate & ") And Party.Pname In (" & P_TCOMP & ") And Val(Stock.Pno1) Not In (" & P_date0 & ") And Stock.Batchno Not In (" & P_date4 & ") And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname,Product.Rack, Stock.batchno, Stock.expdate, PRODUCT.pack1,Stock.Quantity, PRODUCT.pack2," & P_SRS & ""


        P_date6 = "Select Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,Product.Rack As Rack,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno,Stock.Expdate As Expdate,Stock.Quantity As Qty," & P_SRS & " As Rate,(" & P_IntRate & ") As IntRate, '0' As Sno,'' As Type,'' As Invno,'' As Sdate,'' As Invdate From (Stock INNER JOIN PRODUCT On Stock.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode " & _
        "Where Stock.Pno1 Not In (" & P_SaleDate & ") And Stock.Pno1 Not In (" & P_strdate & ") And Party.Pname In (" & P_TCOMP & ") And Val(Stock.Pno1) Not In (" & P_date0 & ") And Val(Stock.Pno1) Not In (" & P_Date2 & ") And Stock.Batchno Not In (" & P_date4 & ") And Stock.Batchno Not In (" & P_date66 & ") And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' Group By Party.Pname,Product.Pno1,Product.Pname,Product.Rack,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Quantity,Stock.Expdate," & P_SRS & ""

        If prd = 0 Then
            V_SQL = C_Com1 + " UNION " + P_Date20 + " UNION " + P_date6 + " Order By Company,Product,Sdate"
        Else
            V_SQL = C_Com1 + " UNION " + P_Date20 + " UNION " + P_date6 + " Order By Product,Sdate"
        End If

        rssk_grid = Nothing
        rssk_grid = New Recordset

        rssk_grid.Open(V_SQL, conSK, CursorTypeEnum.adOpenStatic)
        i = rssk_grid.RecordCount

        If i > 0 Then

            Do While Not rssk_grid.EOF

                P_Count = rssk_grid.AbsolutePosition
                I_long = P_Count
                strDetectDate = "Dump List From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(I_long) = 1 Then
                    P_SR = pmsSetProcess("Please Wait !!! Preparing Report.....", strDetectDate)
                Else
                    If pmsProcessStatus(P_SR, "") = True Then
                        Exit Sub
                    End If
                End If
                p_stockdate = "Gathering Information....."

                If prd = 0 Then

                    P_Com = rssk_grid.Fields("Company").Value
                    If P_Com <> P_Pname Then
                        If P_RowCnt > 1 Then

                            i1 = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = i1 + 1

                            myform.mshflexgrid1.row = i1


                            myform.mshflexgrid1.col = 0
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i1, 0, "TOTAL : ")
                            myform.mshflexgrid1.row = i1
                            myform.mshflexgrid1.col = 7
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i1, 7, Format(Val(p_tot), "########0.00"))


                            myform.mshflexgrid1.row = i1
                            myform.mshflexgrid1.col = 12
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i1, 12, Format(Val(p_tqty), "########0.00"))



                            p_fld = 0
                            For j = 13 To myform.MSHFlexGrid1.get_Cols() - 1

                                myform.mshflexgrid1.row = i1
                                myform.mshflexgrid1.col = j
                                myform.mshflexgrid1.cellfontbold = True
                                myform.MSHFlexGrid1.set_TextMatrix(i1, j, Format(Val(P_Pname1(p_fld)), "########0.00"))

                                p_fld = p_fld + 1
                            Next j

                        End If

                        If P_RowCnt > 0 Then
                            i1 = myform.MSHFlexGrid1.Rows

                        End If
                        i1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = i1 + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i1, 0, rssk_grid.Fields("Company").Value)
                        myform.MSHFlexGrid1.Row = i1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        P_RowCnt = 0
                        p_tot = 0
                        p_tqty = 0
                        i2 = i2 + 1


                        For j = LBound(P_Pname1) To UBound(P_Pname1)
                            P_Pname1(j) = 0
                        Next j


                    End If
                End If
                P_Pname = rssk_grid.Fields("Company").Value
                p_batchno1 = ""
                p_Batchno = ""
                p_refno = ""
                p_invdate = ""
                P_rdt0 = ""
                p_cldate1 = ""
                p_pdt = 0
                p_pmon = 0
                p_pmon1 = 0
                p_pmon1 = 0
                P_nmon1 = 0

                i1 = myform.MSHFlexGrid1.Rows

                myform.MSHFlexGrid1.Rows = i1 + 1

                myform.MSHFlexGrid1.set_TextMatrix(i1, 0, rssk_grid.Fields("Product").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i1, 1, rssk_grid.Fields("Packing").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i1, 2, rssk_grid.Fields("Batchno").Value)

                If IsDBNull(rssk_grid.Fields("Expdate").Value) <> True Then
                    myform.MSHFlexGrid1.set_TextMatrix(i1, 3, Format(rssk_grid.Fields("Expdate").Value, "dd/MM/yy"))
                End If
                If IsDBNull(rssk_grid.Fields("Rack").Value) <> True Then
                    myform.MSHFlexGrid1.set_TextMatrix(i1, 4, rssk_grid.Fields("Rack").Value)
                End If

                p_qty = 0
                p_qty = Format(rssk_grid.Fields("Qty").Value, "########0.00")
                myform.MSHFlexGrid1.set_TextMatrix(i1, 5, Val(p_qty))
                myform.MSHFlexGrid1.set_TextMatrix(i1, 6, Format(rssk_grid.Fields("Rate").Value, "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(i1, 7, Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 5)) * Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 6)))

                myform.MSHFlexGrid1.set_TextMatrix(i1, 7, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7)), "########0.00"))

                p_tot = Val(p_tot) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7))

                Ptot = Val(Ptot) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7))

                p_Pno = rssk_grid.Fields("Pno1").Value
                p_Batchno = rssk_grid.Fields("Batchno").Value
                P_Batch = p_Pno & p_Batchno & "%"

                p_refdate = IIf(IsDBNull(rssk_grid.Fields("Sno").Value) = True Or rssk_grid.Fields("Sno").Value = "", "0", rssk_grid.Fields("Sno").Value)

                If p_refdate <> "0" Then

                    p_refno = rssk_grid.Fields("Type").Value & "-" & rssk_grid.Fields("Sno").Value & " : " & rssk_grid.Fields("Invno").Value
                    p_invdate = Format(CDate(rssk_grid.Fields("Sdate").Value), "dd/MM/yy") & " : " & Format(CDate(rssk_grid.Fields("Invdate").Value), "dd/MM/yy")

                    P_rdt0 = Format(CDate(rssk_grid.Fields("Sdate").Value), "dd/MM/yy")
                    p_cldate1 = Format(Today, "dd/MM/yy")
                    p_pdt = DateDiff("d", CDate(P_rdt0), Today)
                    p_pmon = DateDiff("m", CDate(P_rdt0), Today)
                    p_pmon1 = Val(p_pmon) / Val(P_Nc)
                    p_pmon1 = Fix(Val(p_pmon1))
                    If p_pmon1 > 5 Then
                        p_pmon1 = 5
                    End If
                    P_nmon1 = 12 + Val(p_pmon1)

                Else

                    If nRds > 0 Then

                        P_days = 0

                        If pmsUseFastMode Then
                            If PmsTryGetDumpListInfo(dtDUMPInfoMaster, p_Pno, p_Batchno, arrDumpInfo) Then

                                p_batchno1 = arrDumpInfo(0)
                                If UCase(p_Batchno) = UCase(p_batchno1) Then

                                    If arrDumpInfo(1) <> "OPENING" Then
                                        p_refno = arrDumpInfo(1) & "-" & arrDumpInfo(2) & " : " & arrDumpInfo(3)
                                    Else
                                        p_refno = arrDumpInfo(3)
                                    End If
                                    p_invdate = Format(CDate(arrDumpInfo(4)), "dd/MM/yy") & " : " & Format(CDate(arrDumpInfo(5)), "dd/MM/yy")

                                    P_rdt0 = Format(CDate(arrDumpInfo(4)), "dd/MM/yy")
                                    p_cldate1 = Format(Today, "dd/MM/yy")
                                    p_pdt = DateDiff("d", CDate(P_rdt0), Today)
                                    p_pmon = DateDiff("m", CDate(P_rdt0), Today)
                                    p_pmon1 = Val(p_pmon) / Val(P_Nc)
                                    p_pmon1 = Fix(Val(p_pmon1))
                                    If p_pmon1 > 5 Then
                                        p_pmon1 = 5
                                    End If
                                    P_nmon1 = 12 + Val(p_pmon1)

                                    P_days = 5

                                End If


                            End If

                            If P_days = 0 Then
                                If PmsTryGetDumpListInfo(dtDUMPInfoTrans, p_Pno, p_Batchno, arrDumpInfo) Then

                                    p_batchno1 = arrDumpInfo(0)
                                    If UCase(p_Batchno) = UCase(p_batchno1) Then

                                        p_refno = arrDumpInfo(3)
                                        p_invdate = Format(CDate(arrDumpInfo(4)), "dd/MM/yy") & "::" & Format(CDate(arrDumpInfo(5)), "dd/MM/yy")

                                        P_rdt0 = Format(CDate(arrDumpInfo(4)), "dd/MM/yy")
                                        p_cldate1 = Format(Today, "dd/MM/yy")
                                        p_pdt = DateDiff("d", CDate(P_rdt0), Today)
                                        p_pmon = DateDiff("M", CDate(P_rdt0), Today)
                                        p_pmon1 = Val(p_pmon) / Val(P_Nc)
                                        p_pmon1 = Fix(Val(p_pmon1))
                                        If p_pmon1 > 5 Then
                                            p_pmon1 = 5
                                        End If
                                        P_nmon1 = 12 + Val(p_pmon1)

                                        P_days = 5

                                    End If
                                End If
                            End If
                        Else
                            For j = LBound(rstdump) To UBound(rstdump)
                                rstdump(j).MoveFirst()
                                rstdump(j).Find("Infocode Like '" & P_Batch & "'")
                                If Not rstdump(j).EOF Then
                                    p_batchno1 = rstdump(j).Fields("Batchno").Value
                                End If
                                If UCase(p_Batchno) = UCase(p_batchno1) Then

                                    If rstdump(j).Fields("Type").Value <> "OPENING" Then
                                        p_refno = rstdump(j).Fields("Type").Value & "-" & rstdump(j).Fields("Sno").Value & " : " & rstdump(j).Fields("Invno").Value
                                    Else
                                        p_refno = rstdump(j).Fields("Invno").Value
                                    End If
                                    p_invdate = Format(CDate(rstdump(j).Fields("Sdate").Value), "dd/MM/yy") & " : " & Format(CDate(rstdump(j).Fields("Invdate").Value), "dd/MM/yy")


                                    P_rdt0 = Format(CDate(rstdump(j).Fields("Sdate").Value), "dd/MM/yy")
                                    p_cldate1 = Format(Today, "dd/MM/yy")
                                    p_pdt = DateDiff("d", CDate(P_rdt0), Today)
                                    p_pmon = DateDiff("m", CDate(P_rdt0), Today)
                                    p_pmon1 = Val(p_pmon) / Val(P_Nc)
                                    p_pmon1 = Fix(Val(p_pmon1))
                                    If p_pmon1 > 5 Then
                                        p_pmon1 = 5
                                    End If
                                    P_nmon1 = 12 + Val(p_pmon1)
                                    P_days = 5
                                    Exit For
                                End If
                            Next j
                            If P_days = 0 Then
                                For j = LBound(rstopdump) To UBound(rstopdump)
                                    rstopdump(j).MoveFirst()
                                    rstopdump(j).Find("Infocode Like '" & P_Batch & "'")
                                    If Not rstopdump(j).EOF Then
                                        p_batchno1 = rstopdump(j).Fields("Batchno").Value
                                    End If
                                    If UCase(p_Batchno) = UCase(p_batchno1) Then

                                        p_refno = rstopdump(j).Fields("Invno").Value
                                        p_invdate = Format(CDate(rstopdump(j).Fields("Sdate").Value), "dd/MM/yy") & "::" & Format(CDate(rstopdump(j).Fields("Invdate").Value), "dd/MM/yy")

                                        P_rdt0 = Format(CDate(rstopdump(j).Fields("Sdate").Value), "dd/MM/yy")
                                        p_cldate1 = Format(Today, "dd/MM/yy")
                                        p_pdt = DateDiff("d", CDate(P_rdt0), Today)
                                        p_pmon = DateDiff("M", CDate(P_rdt0), Today)
                                        p_pmon1 = Val(p_pmon) / Val(P_Nc)
                                        p_pmon1 = Fix(Val(p_pmon1))
                                        If p_pmon1 > 5 Then
                                            p_pmon1 = 5
                                        End If
                                        P_nmon1 = 12 + Val(p_pmon1)
                                        P_days = 5
                                        Exit For
                                    End If

                                Next j
                            End If
                        End If

                    End If

                End If

                myform.MSHFlexGrid1.set_TextMatrix(i1, 8, p_refno)

                myform.MSHFlexGrid1.set_TextMatrix(i1, 9, p_invdate)

                myform.MSHFlexGrid1.set_TextMatrix(i1, 10, Val(p_pdt))

                If IsDBNull(rssk_grid.Fields("Intrate").Value) <> True Then
                    myform.MSHFlexGrid1.set_TextMatrix(i1, 11, Format(rssk_grid.Fields("Intrate").Value, "########0.00"))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(i1, 12, Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7)) * Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 11)) / 100)

                myform.MSHFlexGrid1.set_TextMatrix(i1, 12, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 12)), "########0.00"))

                p_tqty = Val(p_tqty) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 12))

                p_pint = Val(p_pint) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 12))

                If Val(P_nmon1) > 11 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i1, P_nmon1 + 1, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7)), "########0.00"))
                    myform.MSHFlexGrid1.set_ColData(P_nmon1 + 1, 10)

                    P_Pname1(p_pmon1) = CStr(Val(P_Pname1(p_pmon1)) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7)))
                    p_Pname11(p_pmon1) = CStr(Val(p_Pname11(p_pmon1)) + Val(myform.MSHFlexGrid1.get_TextMatrix(i1, 7)))
                End If

                P_RowCnt = P_RowCnt + 1

                rssk_grid.MoveNext()
            Loop

            If P_RowCnt > 1 Then
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i1 = i1 + 1
                i1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = i1 + 1

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.cellfontbold = True
                myform.mshflexgrid1.cellbackcolor = Color.Yellow

                myform.MSHFlexGrid1.set_TextMatrix(i1, 0, "TOTAL : ")

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 7
                myform.MSHFlexGrid1.cellfontbold = True
                myform.mshflexgrid1.cellbackcolor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i1, 7, Format(Val(p_tot), "########0.00"))

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 12
                myform.MSHFlexGrid1.cellfontbold = True
                myform.mshflexgrid1.cellbackcolor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i1, 12, Format(Val(p_tqty), "########0.00"))


                p_fld = 0

                For j = 13 To myform.MSHFlexGrid1.get_Cols() - 1
                    myform.MSHFlexGrid1.row = i1
                    myform.MSHFlexGrid1.col = j
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.mshflexgrid1.cellbackcolor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i1, j, Format(Val(P_Pname1(p_fld)), "########0.00"))

                    p_fld = p_fld + 1
                Next j
            End If

            If i2 > 1 Then

                i1 = myform.MSHFlexGrid1.Rows

                myform.MSHFlexGrid1.Rows = i1 + 1
                i1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = i1 + 1

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.cellbackcolor = Color.Yellow

                myform.MSHFlexGrid1.set_TextMatrix(i1, 0, "GRAND TOTAL : ")

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 7
                myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i1, 7, Format(Val(Ptot), "########0.00"))

                myform.MSHFlexGrid1.row = i1
                myform.MSHFlexGrid1.col = 12
                myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i1, 12, Format(Val(p_pint), "########0.00"))


                p_fld = 0

                For j = 13 To myform.MSHFlexGrid1.get_Cols() - 1
                    myform.MSHFlexGrid1.row = i1
                    myform.MSHFlexGrid1.col = j
                    myform.MSHFlexGrid1.cellbackcolor = Color.Yellow

                    myform.MSHFlexGrid1.set_TextMatrix(i1, j, Format(Val(p_Pname11(p_fld)), "########0.00"))

                    p_fld = p_fld + 1
                Next j
            End If

        End If

        If Not IsNothing(rssk_grid) Then
            If rssk_grid.State = ADODB.ObjectStateEnum.adStateOpen Then
                rssk_grid.Close()
            End If

            rssk_grid = Nothing
        End If

        If nRds > 0 Then
            For j = LBound(rstdump) To UBound(rstdump)
                rstdump(j).Close()
                Rcon(j).Close()
            Next j
        End If

        For j = myform.MSHFlexGrid1.get_Cols() - 1 To 13 Step -1
            If myform.MSHFlexGrid1.get_ColData(j) = 10 Then
                Exit For
            Else
                myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols() - 1)
            End If
        Next

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Row = 1
        myform.MSHFlexGrid1.Col = 0

        myform.Show()

        pmsCloseProcess(P_SR)


        'Write Log
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        conSK.Close()
        rssk_grid = Nothing
        rstdump = Nothing
        rstopdump = Nothing
        System.GC.Collect()

    End Sub

End Class
