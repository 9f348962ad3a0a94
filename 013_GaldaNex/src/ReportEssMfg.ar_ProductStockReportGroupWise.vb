Imports System.Data
Imports System.Data.OleDb
Partial Public Class ReportEssMfg

    Public Sub ar_ProductStockReportGroupWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal qtype As Integer, ByVal P_TComp As String, ByVal p_group As String, ByVal P_SRS As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)
        On Error Resume Next

        Dim conn As New OleDbConnection
        conn.ConnectionString = constring
        conn.Open()

        Dim Tquery As Object, Tquery1 As Object, tquery2 As Object
        Dim QryType As Object
        ' qtype is 1 (Distribution), 2 (Transferout) or 3 (both); the queries below take them
        ' as 0, 1 and 2.
        QryType = qtype - 1

        Dim rs As Object, RS1 As Object, rs2 As Object, rs3 As Object, rs4 As Object, rs5 As Object, rs6 As Object, rs7 As Object, rs8 As Object, RS9 As Object, rs10 As Object, rs11 As Object, rs12 As Object, rs13 As Object
        Dim rs14 As Object, rs15 As Object, rs16 As Object, rs17 As Object, rs18 As Object, rs19 As Object, rs21 As Object, rs22 As Object, Rs23 As Object, Rs24 As Object, fld25 As Object, Rs25 As Object, Rec26 As Object
        Dim REC1 As Object, REC2 As Object, REC3 As Object, REC4 As Object, REC5 As Object, REC6 As Object, REC7 As Object, REC8 As Object, REC9 As Object
        Dim RE1091 As Object, RE1092 As Object, RE1093 As Object, RE1094 As Object, RE1095 As Object, RE1096 As Object, RE1097 As Object, RE1098 As Object, RE1099 As Object, RE10991 As Object, RE10992 As Object, RE10993 As Object

        Dim ComparePnoBatch As Object, CompareCompanyName As Object, ComapreProductname As Object, Fld18 As Object, Fld19 As Object
        Dim RANK4 As Object, RANK6 As Object, STR14 As Object

        'Product totals
        Dim Str5 As Object, Str6 As Object, Str7 As Object, Str8 As Object, Str9 As Object, Str10 As Object, Str11 As Object, Str12 As Object
        'Group totals
        Dim Str15 As Object, Str16 As Object, Str17 As Object, Str18 As Object, Str19 As Object, Str20 As Object, Str21 As Object, Str22 As Object
        'Grand totals
        Dim Str23 As Object, Str24 As Object, Str25 As Object, Str26 As Object, Str27 As Object, Str28 As Object, Str29 As Object, Str30 As Object
        'Batch values
        Dim Fld5 As Object, TS As Object, Fld6 As Object, Fld7 As Object, Fld8 As Object, Fld9 As Object, Fld10 As Object, Fld11 As Object

        Dim Catstr4 As Object, Catstr5 As Object
        Dim ITEM2 As Object, Item5 As Object
        Dim stdts As Object
        Dim Totalarr As Object
        Dim StrMrp As Object

        Dim ORate As Double
        Dim cAMouNT As Double
        Dim RATE As Object, AMT As Object, CRATE As Object

        Dim adotemp As New OleDbDataAdapter
        Dim AROW As DataRow
        Dim Mdt As New DataTable
        Dim Pdt As New DataTable

        Dim RowColor As System.Drawing.Font
        Dim ArList As New ArrayList

        Dim i_Lop As Integer, tc As Integer

        myform.lblGSTR.Text = "Stock In/Out Detail From : " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy")
        myform.text = "Stock Group Wise"
        myform.show()

        dtMain = Nothing
        'Creating Data Table Headers
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("GROUP / PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("EXP DATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("REC QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("REC AMT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("ISSUE QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("ISSUE AMT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("CL QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("RATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("CL AMT", GetType(String)))

        Dim tpw As String = ""
        Dim ij As Integer = InStr(constring, "Database Password=", CompareMethod.Binary)

        If (ij > 0) Then
            tpw = constring.Substring(ij + 17)

        End If

        Dim CName As String = conn.DataSource.Substring(conn.DataSource.LastIndexOf("\") + 1)

        Dim cmpfile As String = "pms" & CName.ToUpper.Replace("PMSM", "").ToLower

        JK_Modprogress.JK_ShowProgressbar("Stock Group Wise", "Preparing...", myform, 0, 0, "")

        If common.SK_FrmCusparty.Check1.Checked = True Then
            rs = "Select '1' As Type ,Processingindetail.inpno1 As Pno1,Processingindetail.BatchNo As Batchno,Processingindetail.Rate As Rate,Sum(Processingindetail.inpno1qty) As Qty From Processingindetail INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(Processingindetail.Processingname)) Where Processing.dateofprocessing < #" & MfgJetDate(P_Dt1) & "# Group By Processingindetail.inpno1,Processingindetail.BatchNo,Processingindetail.Rate"
            rs2 = "Select '2' As Type ,Processingindetail.inpno1 As Pno1,Processingindetail.BatchNo As Batchno,Processingindetail.Rate As Rate,Sum(Processingindetail.inpno1qty) As Qty From Processingindetail INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(Processingindetail.Processingname)) Where Processing.dateofprocessing Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By Processingindetail.inpno1,Processingindetail.BatchNo,Processingindetail.Rate"

            rs5 = "Select '3' As Type ,ProcessingOutdetail.Outpno1 As Pno1,ProcessingOutdetail.BatchNo As Batchno,ProcessingOutdetail.Rate As Rate,Sum(ProcessingOutdetail.Outpno1qty) As Qty From ProcessingOutdetail INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(ProcessingOutdetail.Processingname)) Where Processing.dateofprocessing < #" & MfgJetDate(P_Dt1) & "# Group By ProcessingOutdetail.Outpno1,ProcessingOutdetail.BatchNo,ProcessingOutdetail.Rate"
            rs6 = "Select '4' As Type ,ProcessingOutdetail.Outpno1 As Pno1,ProcessingOutdetail.BatchNo As Batchno,ProcessingOutdetail.Rate As Rate,Sum(ProcessingOutdetail.Outpno1qty) As Qty From ProcessingOutdetail INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(ProcessingOutdetail.Processingname)) Where Processing.dateofprocessing Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By ProcessingOutdetail.Outpno1,ProcessingOutdetail.BatchNo,ProcessingOutdetail.Rate"

            Tquery = "" & rs & " UNION " & rs2 & " UNION " & rs5 & " UNION " & rs6 & " Order By Pno1,Batchno"
            adotemp.SelectCommand = New OleDbCommand(Tquery, conn)
            adotemp.Fill(Mdt)
            Call New OleDbCommand("delete from [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].[Temp]", conn).ExecuteNonQuery()

            Totalarr = Mdt.Rows.Count

            If Totalarr > 0 Then
                For i_Lop1 As Integer = 0 To Mdt.Rows.Count - 1

                    If JK_Modprogress.JK_ReSetProgressbar("Stock Group Wise", "Preparing...", 0, 0, "", -1) = True Then
                        conn.Close()
                        Exit Sub
                    End If

                    If IsDBNull(Mdt.Rows(i_Lop1).Item("Pno1")) = False Then
                        rs3 = Mdt.Rows(i_Lop1).Item("Pno1")
                    Else
                        rs3 = ""
                    End If
                    If IsDBNull(Mdt.Rows(i_Lop1).Item("Rate")) = False Then
                        ORate = Format(Mdt.Rows(i_Lop1).Item("Rate"), "########0.00")
                    Else
                        ORate = "0.00"
                    End If

                    If IsDBNull(Mdt.Rows(i_Lop1).Item("Batchno")) = False Then
                        rs4 = Mdt.Rows(i_Lop1).Item("Batchno")
                    Else
                        rs4 = ""
                    End If

                    ComparePnoBatch = "PNO" & rs3 & "BATCH" & rs4

                    If ComparePnoBatch <> ComapreProductname Then

                        StrMrp = "0.00"
                        rs = "Select " & P_SRS & " As Strate From Stock Where Val(Pno1) = Val(?) And Ltrim(Rtrim(Batchno)) = ?"
                        adotemp.SelectCommand = New OleDbCommand(rs, conn)
                        adotemp.SelectCommand.Parameters.AddWithValue("@Pno1", rs3 & "")
                        adotemp.SelectCommand.Parameters.AddWithValue("@Batchno", LTrim(RTrim(rs4)))
                        Pdt = New DataTable
                        adotemp.Fill(Pdt)

                        RS1 = Pdt.Rows.Count
                        If RS1 > 0 Then

                            If IsDBNull(Pdt.Rows(0).Item("Strate")) = False Then
                                StrMrp = Format(Pdt.Rows(0).Item("Strate"), "########0.00")
                            Else
                                StrMrp = "0.00"
                            End If
                        End If
                    End If
                    ComparePnoBatch = "PNO" & rs3 & "BATCH" & rs4

                    Item5 = rs4 & ":$:" & ORate & ":$:" & StrMrp
                    adotemp.InsertCommand = New OleDbCommand("insert into [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].[Temp] (Dlong,Dinteger,Ddouble,Dstring) values (?,?,?,?)", conn)
                    adotemp.InsertCommand.Parameters.AddWithValue("@Dlong", Mdt.Rows(i_Lop1).Item("Pno1"))
                    adotemp.InsertCommand.Parameters.AddWithValue("@Dinteger", Mdt.Rows(i_Lop1).Item("Type"))
                    adotemp.InsertCommand.Parameters.AddWithValue("@Ddouble", Mdt.Rows(i_Lop1).Item("Qty"))
                    adotemp.InsertCommand.Parameters.AddWithValue("@Dstring", Item5)
                    adotemp.InsertCommand.ExecuteNonQuery()

                Next i_Lop1
            End If
            Mdt.Dispose()

        End If

        rs = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Prodstockopening.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN ([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company Group By product.pname,product.Groupname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate" 'Stock Opening Part From Prodstockopening Table....

        rs2 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity + saledetail.freequantity + saledetail.repqty) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Saledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].saledetail ON product.pno1 = saledetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].sale ON saledetail.invno = sale.invno Where Sale.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Saledetail.Batchno,Saledetail.Expdate" 'SalesBefore Opening.....
        rs3 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity + Packdetail.freequantity + Packdetail.repqty) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Pack ON Packdetail.invno = Pack.invno Where  Pack.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Packdetail.Batchno,Packdetail.Expdate" 'PackingBefore Opening.....
        rs4 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity + Sampledetail.freequantity + Sampledetail.repqty) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Sampledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Sample ON Sampledetail.invno = Sample.invno Where   Sample.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate"

        rs5 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate, Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree + Purchasedetail.qtyrepl) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purchasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchase ON Purchasedetail.Sno = Purchase.Sno Where  Purchase.Sdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate" 'Purchase Entry Before OPening.....
        rs6 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled + Challandetail.qtyfree + Challandetail.qtyrepl) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Challandetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Challan ON Challandetail.Sno = Challan.Sno Where  Challan.Sdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Challandetail.Batchno,Challandetail.Expdate" 'Challan Entry Before OPening.....
        rs7 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Creditdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And  Credit.Creditdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate" 'Credit Entry Before Opening......
        rs8 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree + Transferindetail.qtyrepl) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferin ON Transferindetail.Sno = Transferin.Sno Where  Transferin.Sdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate" 'Transfer In Before OPening.....
        RS9 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate, Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity + Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferout ON Transferoutdetail.invno = Transferout.invno Where  Transferout.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate" 'Transfer Out Before OPening.....
        rs10 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate, Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And  Replacein.Creditdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate" 'Replace IN Before Opening.....
        rs11 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity + Replaceoutdetail.repqty) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where  Replaceout.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate" 'Replace OUT Before OPening......
        rs12 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Shortagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Shortage ON Shortagedetail.invno = Shortage.invno Where  Shortage.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate" 'Shortage Before OPening.....
        rs13 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Surplusdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Surplus ON Surplusdetail.invno = Surplus.invno Where  Surplus.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate" 'Surplus Before OPening.....
        rs14 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Breakagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Breakage ON Breakagedetail.invno = Breakage.invno Where  Breakage.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate" 'Breakage Before OPening.....
        rs15 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Holddetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Hold ON Holddetail.invno = Hold.invno Where  product.Groupname In (" & P_TComp & ") And Hold.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Holddetail.Batchno,Holddetail.Expdate" 'Hold Before OPening.....
        rs16 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Releasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Release ON Releasedetail.invno = Release.invno Where  Release.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate" 'Release Before OPening.....
        rs17 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Debitdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And  Debit.Creditdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,product.Groupname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate" 'Debit Before OPening.....
        rs18 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity + Salesreturndetail.quantityfree) As Qty, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Salesreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].sale ON Salesreturndetail.Creditno = sale.invno Where  Sale.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,Product.Groupname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate"
        rs19 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity + Packreturndetail.quantityfree) As Qty, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Pack ON Packreturndetail.Creditno = Pack.invno Where  Pack.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,Product.Groupname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate"
        rs21 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Tinreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where  Transferin.Sdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,Product.Groupname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate"
        rs22 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Toutreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferout ON toutreturndetail.Creditno = Transferout.invno Where  Transferout.Invdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,Product.Groupname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate"
        Rs23 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = PurReturnDetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where  Purchase.Sdate < #" & MfgJetDate(P_Dt1) & "# Group By product.pname,Product.Groupname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate"
        Rs24 = "SELECT '0' As Type1,'D' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty, '0' As Amount, " & P_SRS & " As Rate FROM ([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TEMP LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Product On Temp.Dlong = Product.Pno1) LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock On Temp.Dlong = Stock.Pno1 And Ltrim(Rtrim(Temp.Dstring)) = Ltrim(Rtrim(Stock.Batchno)) Where  Temp.Dinteger = " & 1 & " Group By product.pname,product.Groupname,product.pno1,Temp.Dstring,Stock.Expdate"
        fld25 = "SELECT '0' As Type1,'C' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty, '0' As Amount, " & P_SRS & " As Rate FROM ([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TEMP LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Product On Temp.Dlong = Product.Pno1) LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock On Temp.Dlong = Stock.Pno1 And Ltrim(Rtrim(Temp.Dstring)) = Ltrim(Rtrim(Stock.Batchno)) Where  Temp.Dinteger = " & 3 & " Group By product.pname,product.Groupname,product.pno1,Temp.Dstring,Stock.Expdate"

        REC1 = "SELECT '1' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity + saledetail.freequantity + saledetail.repqty) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Saledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].saledetail ON product.pno1 = saledetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].sale ON saledetail.invno = sale.invno Where  Sale.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Saledetail.Batchno,Saledetail.Expdate"
        REC2 = "SELECT '2' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity + Packdetail.freequantity + Packdetail.repqty) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Pack ON Packdetail.invno = Pack.invno Where  Pack.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Packdetail.Batchno,Packdetail.Expdate"
        REC3 = "SELECT '3' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity + Sampledetail.freequantity + sampledetail.repqty) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Sampledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Sample ON Sampledetail.invno = Sample.invno Where  Sample.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate"
        REC4 = "SELECT '4' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree + Purchasedetail.qtyrepl) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purchasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchase ON Purchasedetail.Sno = Purchase.Sno Where  Purchase.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate"
        REC5 = "SELECT '5' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled + Challandetail.qtyfree + Challandetail.qtyrepl) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Challandetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Challan ON Challandetail.Sno = Challan.Sno Where  Challan.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Challandetail.Batchno,Challandetail.Expdate"
        REC6 = "SELECT '6' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Creditdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And  Credit.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate"
        REC7 = "SELECT '7' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree + Transferindetail.qtyrepl) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferin ON Transferindetail.Sno = Transferin.Sno Where  Transferin.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate"

        REC8 = "SELECT '8' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity + Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferout ON Transferoutdetail.invno = Transferout.invno Where  Transferout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate"
        REC9 = "SELECT '9' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And  Replacein.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate"
        RE1091 = "SELECT '91' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity + Replaceoutdetail.repqty) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where  Replaceout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate"
        RE1092 = "SELECT '92' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Shortagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Shortage ON Shortagedetail.invno = Shortage.invno Where  Shortage.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate"
        RE1093 = "SELECT '93' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Surplusdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Surplus ON Surplusdetail.invno = Surplus.invno Where  Surplus.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate"
        RE1094 = "SELECT '94' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Breakagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Breakage ON Breakagedetail.invno = Breakage.invno Where  Breakage.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate"
        RE1095 = "SELECT '95' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Holddetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Hold ON Holddetail.invno = Hold.invno Where  Hold.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Holddetail.Batchno,Holddetail.Expdate"
        RE1096 = "SELECT '96' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Releasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Release ON Releasedetail.invno = Release.invno Where  Release.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate"
        RE1097 = "SELECT '97' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Debitdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And  Debit.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,product.Groupname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate"
        RE1098 = "SELECT '98' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity + Salesreturndetail.quantityfree) As Qty, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Salesreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].sale ON Salesreturndetail.Creditno = sale.invno Where  Sale.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,Product.Groupname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate"
        RE1099 = "SELECT '99' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity + Packreturndetail.quantityfree) As Qty, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Pack ON Packreturndetail.Creditno = Pack.invno Where  Pack.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,Product.Groupname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate"
        RE10991 = "SELECT '991' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Tinreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where  Transferin.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,Product.Groupname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate"
        RE10992 = "SELECT '992' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Toutreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Transferout ON toutreturndetail.Creditno = Transferout.invno Where  Transferout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,Product.Groupname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate"
        RE10993 = "SELECT '993' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Product.Groupname As Company,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = PurReturnDetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate FROM (([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Party INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].product On Party.Pcode = Product.Company) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where  Purchase.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Group By product.pname,Product.Groupname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate"
        Rs25 = "SELECT '1' As Type1,'D' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty, '0' As Amount, " & P_SRS & " As Rate FROM ([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TEMP LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Product On Temp.Dlong = Product.Pno1) LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock On Temp.Dlong = Stock.Pno1 And Ltrim(Rtrim(Temp.Dstring)) = Ltrim(Rtrim(Stock.Batchno)) Where Temp.Dinteger = " & 2 & " Group By product.pname,product.Groupname,product.pno1,Temp.Dstring,Stock.Expdate"
        Rec26 = "SELECT '1' As Type1,'C' As Type,product.pno1 As Pno1,product.pname As Product,product.Groupname As Company,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty, '0' As Amount, " & P_SRS & " As Rate FROM ([; PWD=" & tpw & ";DATABASE=" & cmpfile & "].TEMP LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Product On Temp.Dlong = Product.Pno1) LEFT JOIN [; PWD=" & tpw & ";DATABASE=" & cmpfile & "].Stock On Temp.Dlong = Stock.Pno1 And Ltrim(Rtrim(Temp.Dstring)) = Ltrim(Rtrim(Stock.Batchno)) Where Temp.Dinteger = " & 4 & " Group By product.pname,product.Groupname,product.pno1,Temp.Dstring,Stock.Expdate"

        If QryType = 0 Then
            Tquery1 = "" & rs2 & " UNION " & rs3 & " UNION " & rs4 & " UNION " & rs5 & " UNION " & rs6 & " UNION " & rs7 & "  UNION " & rs10 & "  UNION " & rs11 & "  UNION " & rs12 & "  UNION " & rs13 & "  UNION " & rs14 & "  UNION " & rs15 & "  UNION " & rs16 & "  UNION " & rs17 & " UNION " & rs18 & " UNION " & rs19 & " UNION " & Rs23 & ""
            tquery2 = "" & REC1 & " UNION " & REC2 & " UNION " & REC3 & " UNION " & REC4 & " UNION " & REC5 & " UNION " & REC6 & "  UNION " & REC9 & "  UNION " & RE1091 & "  UNION " & RE1092 & "  UNION " & RE1093 & "  UNION " & RE1094 & "  UNION " & RE1095 & "  UNION " & RE1096 & "  UNION " & RE1097 & " UNION " & RE1098 & " UNION " & RE1099 & " UNION " & RE10993 & ""
        ElseIf QryType = 1 Then
            Tquery1 = "" & rs3 & " UNION " & rs4 & " UNION " & rs6 & " UNION " & rs7 & "  UNION " & rs8 & "  UNION " & RS9 & "  UNION " & rs10 & "  UNION " & rs11 & "  UNION " & rs12 & "  UNION " & rs13 & "  UNION " & rs14 & "  UNION " & rs15 & "  UNION " & rs16 & "  UNION " & rs17 & " UNION " & rs19 & " UNION " & rs21 & " UNION " & rs22 & ""
            tquery2 = "" & REC2 & " UNION " & REC3 & " UNION " & REC5 & " UNION " & REC6 & "  UNION " & REC7 & "  UNION " & REC8 & "  UNION " & REC9 & "  UNION " & RE1091 & "  UNION " & RE1092 & "  UNION " & RE1093 & "  UNION " & RE1094 & "  UNION " & RE1095 & "  UNION " & RE1096 & "  UNION " & RE1097 & " UNION " & RE1099 & " UNION " & RE10991 & " UNION " & RE10992 & " UNION " & Rs25 & " UNION " & Rec26 & ""
        ElseIf QryType = 2 Then
            Tquery1 = "" & rs2 & " UNION " & rs3 & " UNION " & rs4 & " UNION " & rs5 & " UNION " & rs6 & " UNION " & rs7 & "  UNION " & rs8 & "  UNION " & RS9 & "  UNION " & rs10 & "  UNION " & rs11 & "  UNION " & rs12 & "  UNION " & rs13 & "  UNION " & rs14 & "  UNION " & rs15 & "  UNION " & rs16 & "  UNION " & rs17 & " UNION " & rs18 & " UNION " & rs19 & " UNION " & rs21 & " UNION " & rs22 & " UNION " & Rs23 & ""
            tquery2 = "" & REC1 & " UNION " & REC2 & " UNION " & REC3 & " UNION " & REC4 & " UNION " & REC5 & " UNION " & REC6 & "  UNION " & REC7 & "  UNION " & REC8 & "  UNION " & REC9 & "  UNION " & RE1091 & "  UNION " & RE1092 & "  UNION " & RE1093 & "  UNION " & RE1094 & "  UNION " & RE1095 & "  UNION " & RE1096 & "  UNION " & RE1097 & " UNION " & RE1098 & " UNION " & RE1099 & " UNION " & RE10991 & " UNION " & RE10992 & " UNION " & RE10993 & ""
        End If

        If common.SK_FrmCusparty.Check1.Checked = True Then

            Tquery1 = " " & Tquery1 & " UNION " & Rs24 & " UNION " & fld25 & ""
            tquery2 = " " & tquery2 & " UNION " & Rs25 & " UNION " & Rec26 & ""

        End If

        rs = "" & rs & " UNION " & Tquery1 & " UNION " & tquery2 & ""
        rs = "Select * From (" & rs & ") Where Company In (" & P_TComp & ") Order By Company,Product,Batchno,Type1,Type"

        adotemp.SelectCommand = New OleDbCommand(rs, conn)
        Mdt = New DataTable
        adotemp.Fill(Mdt)
        Totalarr = Mdt.Rows.Count

        AROW = dtMain.NewRow()
        dtMain.Rows.Add(AROW)

        If Totalarr > 0 Then
            For iCount As Integer = 0 To Mdt.Rows.Count - 1

                If JK_Modprogress.JK_ReSetProgressbar("Stock Group Wise", "Preparing...", 0, 0, "", -1) = True Then
                    conn.Close()
                    Exit Sub
                End If

                Fld18 = Mdt.Rows(iCount).Item("Company")
                If UCase(Fld18) <> UCase(CompareCompanyName) Then

                    If RANK6 > 1 Then

                        AROW = dtMain.NewRow()
                        dtMain.Rows.Add(AROW)
                        AROW(0) = "TOTAL:"

                        ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":B")
                        AROW(3) = Val(Str5)

                        ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":B")
                        AROW(4) = Format(Val(Str6), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":B")
                        AROW(5) = Val(Str7)

                        ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":B")
                        AROW(6) = Format(Val(Str8), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":B")
                        AROW(7) = Val(Str9)

                        ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":B")
                        AROW(8) = Format(Val(Str10), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":B")
                        AROW(9) = Val(Str11)

                        ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":B")
                        AROW(11) = Format(Val(Str12), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":B")

                    End If

                    If STR14 > 1 Then
                        AROW = dtMain.NewRow()
                        dtMain.Rows.Add(AROW)
                        AROW(0) = "GROUP TOTAL"

                        ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":B")
                        AROW(3) = Val(Str15)

                        ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":B")
                        AROW(4) = Format(Val(Str16), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":B")
                        AROW(5) = Val(Str17)

                        ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":B")
                        AROW(6) = Format(Val(Str18), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":B")
                        AROW(7) = Val(Str19)

                        ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":B")
                        AROW(8) = Format(Val(Str20), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":B")
                        AROW(9) = Val(Str21)

                        ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":B")
                        AROW(11) = Format(Val(Str22), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":B")
                    End If

                    If STR14 > 0 Then
                        AROW = dtMain.NewRow()
                        dtMain.Rows.Add(AROW)
                    End If

                    Catstr4 = ""
                    Catstr5 = ""
                    Fld5 = 0
                    TS = 0
                    Fld6 = 0
                    Fld7 = 0
                    Fld8 = 0
                    Fld9 = 0
                    Fld10 = 0
                    Fld11 = 0

                    RANK6 = 0
                    STR14 = 0
                    Str5 = 0
                    Str6 = 0
                    Str7 = 0
                    Str8 = 0
                    Str9 = 0
                    Str10 = 0
                    Str11 = 0
                    Str12 = 0
                    RANK4 = RANK4 + 1
                    Str15 = 0
                    Str16 = 0
                    Str17 = 0
                    Str18 = 0
                    Str19 = 0
                    Str20 = 0
                    Str21 = 0
                    Str22 = 0

                    AROW = dtMain.NewRow()
                    dtMain.Rows.Add(AROW)

                    AROW(0) = Mdt.Rows(iCount).Item("Company")
                    ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":Y")

                End If

                CompareCompanyName = Mdt.Rows(iCount).Item("Company")
                Fld19 = Mdt.Rows(iCount).Item("Product")

                If UCase(Fld19) <> UCase(ComapreProductname) Then

                    If RANK6 > 1 Then

                        AROW = dtMain.NewRow()
                        dtMain.Rows.Add(AROW)

                        AROW(0) = "TOTAL"

                        ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":B")
                        AROW(3) = Val(Str5)

                        ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":B")
                        AROW(4) = Format(Val(Str6), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":B")
                        AROW(5) = Val(Str7)

                        ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":B")
                        AROW(6) = Format(Val(Str8), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":B")
                        AROW(7) = Val(Str9)

                        ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":B")
                        AROW(8) = Format(Val(Str10), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":B")
                        AROW(9) = Val(Str11)

                        ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":B")
                        AROW(11) = Format(Val(Str12), "########0.00")

                        ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":B")

                    End If

                    Catstr4 = ""
                    Catstr5 = ""
                    Fld5 = 0
                    TS = 0
                    Fld6 = 0
                    Fld7 = 0
                    Fld8 = 0
                    Fld9 = 0
                    Fld10 = 0
                    Fld11 = 0

                    RANK6 = 0
                    STR14 = STR14 + 1
                    Str5 = 0
                    Str6 = 0
                    Str7 = 0
                    Str8 = 0
                    Str9 = 0
                    Str10 = 0
                    Str11 = 0
                    Str12 = 0

                    AROW = dtMain.NewRow()
                    dtMain.Rows.Add(AROW)
                    AROW(0) = Mdt.Rows(iCount).Item("Product")

                End If

                ComapreProductname = Mdt.Rows(iCount).Item("Product")

                If Mdt.Rows(iCount).Item("Type") = "C" Or Mdt.Rows(iCount).Item("Type") = "D" Then

                    If Mdt.Rows(iCount).Item("Batchno") <> "" Then
                        ITEM2 = Mdt.Rows(iCount).Item("Batchno")

                    Else : ITEM2 = "" : End If

                    stdts = Split(ITEM2, ":$:", , vbBinaryCompare)
                    Catstr4 = stdts(0)

                Else
                    Catstr4 = Mdt.Rows(iCount).Item("Batchno")
                End If

                If UCase(Catstr4) <> UCase(Catstr5) Then
                    Fld5 = 0
                    TS = 0
                    Fld6 = 0
                    Fld7 = 0
                    Fld8 = 0
                    Fld9 = 0
                    Fld10 = 0
                    Fld11 = 0

                    If Catstr5 <> "" Then

                        AROW = dtMain.NewRow()
                        dtMain.Rows.Add(AROW)

                    End If
                    RANK6 = RANK6 + 1
                End If

                Catstr5 = Catstr4

                If Mdt.Rows(iCount).Item("Qty") <> 0 Then
                    REC3 = Format(Mdt.Rows(iCount).Item("Qty"), "########0.0###")
                Else
                    REC3 = 0
                End If

                If Mdt.Rows(iCount).Item("Type") = "C" Or Mdt.Rows(iCount).Item("Type") = "D" Then
                    If Mdt.Rows(iCount).Item("Batchno") <> "" Then
                        ITEM2 = Mdt.Rows(iCount).Item("Batchno")
                    Else : ITEM2 = "" : End If
                    stdts = Split(ITEM2, ":$:", , vbBinaryCompare)
                    cAMouNT = Val(stdts(2))
                    RATE = Val(stdts(1))
                    AMT = Val(REC3) * Val(RATE)

                Else
                    If Not IsDBNull(Mdt.Rows(iCount).Item("Amount")) Then
                        AMT = Mdt.Rows(iCount).Item("Amount")
                    Else : AMT = 0 : End If
                    If Not IsDBNull(Mdt.Rows(iCount).Item("Rate")) Then
                        cAMouNT = Mdt.Rows(iCount).Item("Rate")

                    Else : cAMouNT = 0 : End If

                End If

                CRATE = Val(REC3) * Val(cAMouNT)

                If Mdt.Rows(iCount).Item("Type1") = "0" Then

                    If Mdt.Rows(iCount).Item("Type") = "A" Then

                        Fld5 = Val(Fld5) + Val(REC3)
                        Str5 = Val(Str5) + Val(REC3)
                        Str15 = Val(Str15) + Val(REC3)
                        Str23 = Val(Str23) + Val(REC3)

                        TS = Val(TS) + Val(CRATE)
                        Str6 = Val(Str6) + Val(CRATE)
                        Str16 = Val(Str16) + Val(CRATE)
                        Str24 = Val(Str24) + Val(CRATE)

                        Fld10 = Val(Fld10) + Val(REC3)
                        Str11 = Val(Str11) + Val(REC3)
                        Str21 = Val(Str21) + Val(REC3)
                        Str29 = Val(Str29) + Val(REC3)

                        Fld11 = Val(Fld11) + Val(CRATE)
                        Str12 = Val(Str12) + Val(CRATE)
                        Str22 = Val(Str22) + Val(CRATE)
                        Str30 = Val(Str30) + Val(CRATE)

                    ElseIf Mdt.Rows(iCount).Item("Type") = "B" Then

                        Fld5 = Val(Fld5) - Val(REC3)
                        Str5 = Val(Str5) - Val(REC3)
                        Str15 = Val(Str15) - Val(REC3)
                        Str23 = Val(Str23) - Val(REC3)

                        TS = Val(TS) - Val(CRATE)
                        Str6 = Val(Str6) - Val(CRATE)
                        Str16 = Val(Str16) - Val(CRATE)
                        Str24 = Val(Str24) - Val(CRATE)

                        Fld10 = Val(Fld10) - Val(REC3)
                        Str11 = Val(Str11) - Val(REC3)
                        Str21 = Val(Str21) - Val(REC3)
                        Str29 = Val(Str29) - Val(REC3)

                        Fld11 = Val(Fld11) - Val(CRATE)
                        Str12 = Val(Str12) - Val(CRATE)
                        Str22 = Val(Str22) - Val(CRATE)
                        Str30 = Val(Str30) - Val(CRATE)

                    ElseIf Mdt.Rows(iCount).Item("Type") = "C" Then

                        Fld5 = Val(Fld5) + Val(REC3)
                        Str5 = Val(Str5) + Val(REC3)
                        Str15 = Val(Str15) + Val(REC3)
                        Str23 = Val(Str23) + Val(REC3)

                        TS = Val(TS) + Val(CRATE)
                        Str6 = Val(Str6) + Val(CRATE)
                        Str16 = Val(Str16) + Val(CRATE)
                        Str24 = Val(Str24) + Val(CRATE)

                        Fld10 = Val(Fld10) + Val(REC3)
                        Str11 = Val(Str11) + Val(REC3)
                        Str21 = Val(Str21) + Val(REC3)
                        Str29 = Val(Str29) + Val(REC3)

                        Fld11 = Val(Fld11) + Val(CRATE)
                        Str12 = Val(Str12) + Val(CRATE)
                        Str22 = Val(Str22) + Val(CRATE)
                        Str30 = Val(Str30) + Val(CRATE)

                    ElseIf Mdt.Rows(iCount).Item("Type") = "D" Then

                        Fld5 = Val(Fld5) - Val(REC3)
                        Str5 = Val(Str5) - Val(REC3)
                        Str15 = Val(Str15) - Val(REC3)
                        Str23 = Val(Str23) - Val(REC3)

                        TS = Val(TS) - Val(CRATE)
                        Str6 = Val(Str6) - Val(CRATE)
                        Str16 = Val(Str16) - Val(CRATE)
                        Str24 = Val(Str24) - Val(CRATE)

                        Fld10 = Val(Fld10) - Val(REC3)
                        Str11 = Val(Str11) - Val(REC3)
                        Str21 = Val(Str21) - Val(REC3)
                        Str29 = Val(Str29) - Val(REC3)

                        Fld11 = Val(Fld11) - Val(CRATE)
                        Str12 = Val(Str12) - Val(CRATE)
                        Str22 = Val(Str22) - Val(CRATE)
                        Str30 = Val(Str30) - Val(CRATE)

                    End If
                ElseIf Mdt.Rows(iCount).Item("Type") = "A" Then

                    Fld6 = Val(Fld6) + Val(REC3)
                    Str7 = Val(Str7) + Val(REC3)
                    Str17 = Val(Str17) + Val(REC3)
                    Str25 = Val(Str25) + Val(REC3)

                    Fld7 = Val(Fld7) + Val(AMT)
                    Str8 = Val(Str8) + Val(AMT)
                    Str18 = Val(Str18) + Val(AMT)
                    Str26 = Val(Str26) + Val(AMT)

                    Fld10 = Val(Fld10) + Val(REC3)
                    Str11 = Val(Str11) + Val(REC3)
                    Str21 = Val(Str21) + Val(REC3)
                    Str29 = Val(Str29) + Val(REC3)

                    Fld11 = Val(Fld11) + Val(CRATE)
                    Str12 = Val(Str12) + Val(CRATE)
                    Str22 = Val(Str22) + Val(CRATE)
                    Str30 = Val(Str30) + Val(CRATE)

                ElseIf Mdt.Rows(iCount).Item("Type") = "B" Then

                    Fld8 = Val(Fld8) + Val(REC3)
                    Str9 = Val(Str9) + Val(REC3)
                    Str19 = Val(Str19) + Val(REC3)
                    Str27 = Val(Str27) + Val(REC3)

                    Fld9 = Val(Fld9) + Val(AMT)
                    Str10 = Val(Str10) + Val(AMT)
                    Str20 = Val(Str20) + Val(AMT)
                    Str28 = Val(Str28) + Val(AMT)

                    Fld10 = Val(Fld10) - Val(REC3)
                    Str11 = Val(Str11) - Val(REC3)
                    Str21 = Val(Str21) - Val(REC3)
                    Str29 = Val(Str29) - Val(REC3)

                    Fld11 = Val(Fld11) - Val(CRATE)
                    Str12 = Val(Str12) - Val(CRATE)
                    Str22 = Val(Str22) - Val(CRATE)
                    Str30 = Val(Str30) - Val(CRATE)

                ElseIf Mdt.Rows(iCount).Item("Type") = "C" Then

                    Fld6 = Val(Fld6) + Val(REC3)
                    Str7 = Val(Str7) + Val(REC3)
                    Str17 = Val(Str17) + Val(REC3)
                    Str25 = Val(Str25) + Val(REC3)

                    Fld7 = Val(Fld7) + Val(AMT)
                    Str8 = Val(Str8) + Val(AMT)
                    Str18 = Val(Str18) + Val(AMT)
                    Str26 = Val(Str26) + Val(AMT)

                    Fld10 = Val(Fld10) + Val(REC3)
                    Str11 = Val(Str11) + Val(REC3)
                    Str21 = Val(Str21) + Val(REC3)
                    Str29 = Val(Str29) + Val(REC3)

                    Fld11 = Val(Fld11) + Val(CRATE)
                    Str12 = Val(Str12) + Val(CRATE)
                    Str22 = Val(Str22) + Val(CRATE)
                    Str30 = Val(Str30) + Val(CRATE)

                ElseIf Mdt.Rows(iCount).Item("Type") = "D" Then

                    Fld8 = Val(Fld8) + Val(REC3)
                    Str9 = Val(Str9) + Val(REC3)
                    Str19 = Val(Str19) + Val(REC3)
                    Str27 = Val(Str27) + Val(REC3)

                    Fld9 = Val(Fld9) + Val(AMT)
                    Str10 = Val(Str10) + Val(AMT)
                    Str20 = Val(Str20) + Val(AMT)
                    Str28 = Val(Str28) + Val(AMT)

                    Fld10 = Val(Fld10) - Val(REC3)
                    Str11 = Val(Str11) - Val(REC3)
                    Str21 = Val(Str21) - Val(REC3)
                    Str29 = Val(Str29) - Val(REC3)

                    Fld11 = Val(Fld11) - Val(CRATE)
                    Str12 = Val(Str12) - Val(CRATE)
                    Str22 = Val(Str22) - Val(CRATE)
                    Str30 = Val(Str30) - Val(CRATE)

                End If

                If Mdt.Rows(iCount).Item("Batchno") <> "" Then
                    AROW(1) = Catstr4
                End If

                If Not IsDBNull(Mdt.Rows(iCount).Item("Expdate")) Then
                    AROW(2) = Format(Mdt.Rows(iCount).Item("Expdate"), "MM/yyyy")
                End If

                AROW(3) = Val(Fld5)
                AROW(4) = Format(Val(TS), "########0.00")
                AROW(5) = Val(Fld6)
                AROW(6) = Format(Val(Fld7), "########0.00")
                AROW(7) = Val(Fld8)
                AROW(8) = Format(Val(Fld9), "########0.00")
                Fld10 = Format(Val(Fld10), "########0.0###")
                AROW(9) = Val(Fld10)

                AROW(10) = Format(Val(cAMouNT), "########0.00")
                AROW(11) = Format(Val(Fld11), "########0.00")

            Next iCount
            If RANK6 > 1 Then
                AROW = dtMain.NewRow()
                dtMain.Rows.Add(AROW)
                AROW(0) = "TOTAL:"

                ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":B")
                AROW(3) = Val(Str5)

                ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":B")
                AROW(4) = Format(Val(Str6), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":B")
                AROW(5) = Val(Str7)

                ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":B")
                AROW(6) = Format(Val(Str8), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":B")
                AROW(7) = Val(Str9)

                ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":B")
                AROW(8) = Format(Val(Str10), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":B")
                AROW(9) = Val(Str11)

                ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":B")
                AROW(11) = Format(Val(Str12), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":B")

            End If

            If STR14 > 1 Then
                AROW = dtMain.NewRow()
                dtMain.Rows.Add(AROW)
                AROW(0) = "GROUP TOTAL:"
                ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":B")
                AROW(3) = Val(Str15)

                ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":B")
                AROW(4) = Format(Val(Str16), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":B")
                AROW(5) = Val(Str17)

                ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":B")
                AROW(6) = Format(Val(Str18), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":B")
                AROW(7) = Val(Str19)

                ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":B")
                AROW(8) = Format(Val(Str20), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":B")
                AROW(9) = Val(Str21)

                ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":B")
                AROW(11) = Format(Val(Str22), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":B")

            End If

            If RANK4 > 1 Then
                AROW = dtMain.NewRow()
                dtMain.Rows.Add(AROW)
                AROW = dtMain.NewRow()
                dtMain.Rows.Add(AROW)

                AROW(0) = "G TOTAL"

                ArList.Add(dtMain.Rows.Count - 1 & ":0" & ":Y")
                AROW(3) = Val(Str23)

                ArList.Add(dtMain.Rows.Count - 1 & ":3" & ":Y")
                AROW(4) = Format(Val(Str24), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":4" & ":Y")
                AROW(5) = Val(Str25)

                ArList.Add(dtMain.Rows.Count - 1 & ":5" & ":Y")
                AROW(6) = Format(Val(Str26), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":6" & ":Y")
                AROW(7) = Val(Str27)

                ArList.Add(dtMain.Rows.Count - 1 & ":7" & ":Y")
                AROW(8) = Format(Val(Str28), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":8" & ":Y")
                AROW(9) = Val(Str29)

                ArList.Add(dtMain.Rows.Count - 1 & ":9" & ":Y")
                AROW(11) = Format(Val(Str30), "########0.00")

                ArList.Add(dtMain.Rows.Count - 1 & ":11" & ":Y")
            End If
        End If

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 90
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 120
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(8).Width = 100
        myform.dg.Columns(9).Width = 100
        myform.dg.Columns(10).Width = 100
        myform.dg.Columns(11).Width = 120

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        For icount As Integer = 0 To ArList.Count - 1

            Dim CArow() As String = ArList(icount).ToString.Split(":")

            i_Lop = Val(CArow(0))
            tc = Val(CArow(1))

            If CArow(2) = "BY" Then 'this is For Only Background Color And Front Becuase Cascate or Back Color is Avoided....

                RowColor = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)

                myform.dg.Rows(i_Lop).Cells(tc).Style.font = RowColor
                myform.dg.Rows(i_Lop).Cells(tc).Style.backcolor = System.Drawing.Color.Yellow

            ElseIf CArow(2) = "B" Then

                RowColor = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)

                myform.dg.Rows(i_Lop).Cells(tc).Style.font = RowColor

            ElseIf CArow(2) = "Y" Then
                myform.dg.Rows(i_Lop).Cells(tc).Style.backcolor = System.Drawing.Color.Yellow
            ElseIf CArow(2) = "I" Then

                RowColor = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)

                myform.dg.Rows(i_Lop).Cells(tc).Style.font = RowColor

            End If

        Next

        JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()

        Mdt.Dispose()
        Pdt.Dispose()

        conn.Close()

    End Sub

End Class
