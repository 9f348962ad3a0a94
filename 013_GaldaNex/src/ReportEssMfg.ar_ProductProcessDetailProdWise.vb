Imports System.Math
Imports GaldaNex.ModFunctions.JKFunctions
Imports GaldaNex.ModTable
Imports PMS
Imports EssRegistry
Imports PMS_REPORTS.ReportEssData
Imports GaldaNex.JK_ModCommonForAll

Partial Public Class ReportEssMfg


    ''' <summary>
    ''' Builds a grid with one block per production start in the range: a blank row, three yellow
    ''' header rows, then one row for each step that has records, in a fixed order.
    ''' </summary>
    Public Sub ar_ProductProcessDetailProdWise(myform As Object, constring As String, P_Dt1 As String, P_Dt2 As String, cddt1 As Date, cddt2 As Date, dtMain As DataTable, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)
        '''''Optional Letterhead or Not has to set at the last parameter
        On Error Resume Next
        Dim cnReport As New OleDb.OleDbConnection
        Dim Mysql, company As String
        Dim dbpassword As String = ""
        Dim u As Integer
        cnReport.ConnectionString = constring
        cnReport.Open()
        Dim mydataadapter As New OleDb.OleDbDataAdapter
        Dim DrMain As DataRow
        Dim DtStart As New DataTable
        Dim dtChild As New DataTable
        Dim MyFont As Font
        Dim ProdArr As New ArrayList
        Dim ProdArr2, StartProd, Pno1Prod, Pno2Prod As Integer
        Dim prodcode As String
        Dim pos As Integer
        pos = InStr(constring, "Database Password=")
        If pos > 0 Then
            ' InStr is 1-based and the key is 18 characters long, so pos + 17 is the 0-based index
            ' just after "=". Everything from there to the end of the string is taken.
            dbpassword = constring.Substring(pos + 17)
        End If
        ' This keeps only the file name after the last backslash of the data source path.
        company = cnReport.DataSource.Substring(cnReport.DataSource.LastIndexOf("\") + 1)
        ' ToUpper comes first because Replace is case sensitive. For example, "pmsmxyz.mdb"
        ' becomes "PMSMXYZ.MDB", then "XYZ.MDB", and finally "pmsxyz.mdb".
        prodcode = "pms" & company.ToUpper.Replace("PMSM", "").ToLower
        ' P_Dt1 and P_Dt2 (dd/MM/yyyy) go between Access # date delimiters as MM/dd/yyyy, the
        ' form Access reads. Between includes both end dates. The inner join drops start records
        ' with no batchtabledetail2 match, and one start record is listed once for each match. The
        ' left join keeps batches with no product row.
        Mysql = "SELECT batchtabledetail2.Pno AS Pno1, Prodstart.Sno AS Sno, Prodstart.Sdate AS Sdate, Prodstart.protocolname, product.pname " & _
                "FROM (Prodstart INNER JOIN batchtabledetail2 ON Prodstart.Protocolname = batchtabledetail2.batchtablename) LEFT JOIN product ON batchtabledetail2.pno = product.pno1 " & _
                "WHERE (((Prodstart.Sdate) Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# )) ORDER BY Prodstart.Sdate, Prodstart.Sno;"
        mydataadapter.SelectCommand = New OleDb.OleDbCommand(Mysql, cnReport)
        mydataadapter.Fill(DtStart)
        Dim Pcnt As Integer = DtStart.Rows.Count
        ' dtMain is passed ByVal, so this new table reaches the caller only through the grid
        ' binding below, not through the parameter.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PRODUCT / PROCESS NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF PROCESS", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PROCESS NO", GetType(String)))
        myform.lblGSTR.Text = "Product Wise MFG Process Detail From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        ' The form is shown before the loop so the progress bar has a visible owner while the rows
        ' are built.
        myform.text = "Production Start Process"
        myform.show()

        JK_ShowProgressbar("Production Start Process", "Preparing...", myform, 0, 0, "")
        Dim pcounter As Integer = 0
        If Pcnt > 0 Then
            For prodrecord As Integer = 0 To DtStart.Rows.Count - 1
                ' A True result stops the report at once. The grid binding below is then skipped,
                ' so nothing from this run is shown.
                If JK_ReSetProgressbar("Production Start Process", "Preparing...", 0, 0, "", -1) = True Then
                    cnReport.Close()
                    Exit Sub
                End If
                ' This blank row separates each batch block from the one before.
                DrMain = dtMain.NewRow
                dtMain.Rows.Add(DrMain)

                DrMain = dtMain.NewRow
                dtMain.Rows.Add(DrMain)
                DrMain.Item(0) = "PROD START NO : " & DtStart.Rows(prodrecord)("Sno")
                ' Each entry is "row:column:style", and the row is Count - 1 read right after Add.
                ' For the first batch this gives "1:0:Y", "2:0:Y" and "3:0:Y", because row 0 is
                ' the blank separator. These indexes only hold while grid rows follow dtMain rows
                ' one to one.
                ProdArr.Add(dtMain.Rows.Count - 1 & ":0:Y")

                DrMain = dtMain.NewRow
                dtMain.Rows.Add(DrMain)
                DrMain.Item(0) = "START DATE : " & Format(DtStart.Rows(prodrecord)("Sdate"), "dd/MM/yyyy")
                ProdArr.Add(dtMain.Rows.Count - 1 & ":0:Y")

                DrMain = dtMain.NewRow
                dtMain.Rows.Add(DrMain)
                DrMain.Item(0) = "PRODUCT NAME : " & DtStart.Rows(prodrecord)("pname")
                ProdArr.Add(dtMain.Rows.Count - 1 & ":0:Y")

                ' Sno and Pno1 are converted to Integer here, and these numbers are then embedded
                ' in every child query of this batch.
                StartProd = DtStart.Rows(prodrecord)("Sno")
                Pno1Prod = DtStart.Rows(prodrecord)("Pno1")

                ' Val turns the stored Prodno text into a number, so "007" matches 7. Val also
                ' stops at the first non-digit, so "12A" matches 12.
                Dim BottWash As String = "Select * From LqBotWashing Where Val(Prodno) = '" & StartProd & "' And Val(Pno1) = '" & Pno1Prod & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(BottWash, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "BOTTLE WASHING OBSERVATION"
                    ' Only the first returned row's Sdate is shown, however many records the step
                    ' has.
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    ' The third column repeats the batch start number on every step row.
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim FillPack As String = "Select * From Lqfillpack Where Val(Prodno) = '" & StartProd & "' And Val(Pno1) = '" & Pno1Prod & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(FillPack, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "FILLING & PACKING"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim FillVol As String = "Select * From LqFillVolSeal Where Val(Prodno) = '" & StartProd & "' And Val(Pno1) = '" & Pno1Prod & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(FillVol, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "FILLED VOLUME & SEALING OBSERVATION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim FillPackOb As String = "Select * From LqFillingPacking Where Val(Prodno) = '" & StartProd & "' And Val(Pno1) = '" & Pno1Prod & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(FillPackOb, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "BOTTLE LABELS & SHIPPERS OBSERVATION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim PackReconcil As String = "Select * From LqPackingReconcilation Where Val(Prodno) = '" & StartProd & "' And Val(Pno1) = '" & Pno1Prod & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(PackReconcil, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "PACKING RECONCILATION & YIELD OBSERVATION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                ' From here on, steps match on Prodno alone and not Pno1, so any record with this
                ' start number is listed, whatever its product.
                Dim MatReq As String = "Select * From Rqtable Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(MatReq, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "RAW MATERIAL REQUISITION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                ' Step rows always appear in this code order, not sorted by their dates.
                Dim EquipCleaning As String = "Select * From TabEqCleaning Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(EquipCleaning, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "EQUIPMENT CLEANING"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim AreaClear As String = "Select * From TabLineclearance Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(AreaClear, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "MANUFACTURING PROCESS"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim TabCompress As String = "Select * From TabCompression Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(TabCompress, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "COMPRESSION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim WtVari As String = "Select * From TabWtVariation Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(WtVari, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "WEIGHT VARIATION OBSERVATION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim Coat As String = "Select * From TabCoatingPolishing Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(Coat, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "COATING & POLISHING"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim Frib As String = "Select * From TabFriability Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(Frib, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "FRIABILITY TEST"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim VisInspect As String = "Select * From TabVisualinspection Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(VisInspect, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "VISUAL INSPECTION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim LineC As String = "Select * From TabLClear Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(LineC, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "LINE CLEARANCE FOR PACKING"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim Pack As String = "Select * From TabPackingRecord Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(Pack, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "BLISTER/STRIP/BULK PACKING"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()


                Dim LeakTest As String = "Select * From TabLeakTest Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(LeakTest, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "LEAK TEST"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim BatchRec As String = "Select * From TabBatchReconcilation Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(BatchRec, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "BATCH RECONCILATION"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                Dim FinG As String = "Select * From TabFinGoodTransfer Where Val(Prodno) = '" & StartProd & "'"
                mydataadapter.SelectCommand = New OleDb.OleDbCommand(FinG, cnReport)
                dtChild = New DataTable
                mydataadapter.Fill(dtChild)
                ProdArr2 = dtChild.Rows.Count
                If ProdArr2 > 0 Then
                    DrMain = dtMain.NewRow
                    dtMain.Rows.Add(DrMain)

                    DrMain.Item(0) = "FINISHED GOODS TRANSFER"
                    DrMain.Item(1) = Format(dtChild.Rows(0)("Sdate"), "dd/MM/yyyy")
                    DrMain.Item(2) = DtStart.Rows(prodrecord)("Sno")
                End If
                dtChild.Dispose()

                pcounter = pcounter + 1
            Next
        End If
        DtStart.Dispose()

        ' A trailing blank row closes the last block. When no batch is found, it is the only row
        ' bound.
        DrMain = dtMain.NewRow
        dtMain.Rows.Add(DrMain)

        ' Clearing first drops the earlier binding before dtMain is attached.
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 400
        myform.dg.Columns(1).Width = 110
        myform.dg.Columns(2).Width = 80

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        For c = 0 To ProdArr.Count - 1
            Dim d() As String = ProdArr(c).ToString.Split(":")
            Dim pp As Integer = Val(d(0))
            Dim colno As Integer = Val(d(1))

            If d(2) = "BY" Then
                MyFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(pp).Cells(colno).Style.font = MyFont
                myform.dg.Rows(pp).Cells(colno).Style.backcolor = Color.Yellow

            ElseIf d(2) = "B" Then
                MyFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(pp).Cells(colno).Style.font = MyFont

            ElseIf d(2) = "Y" Then
                myform.dg.Rows(pp).Cells(colno).Style.backcolor = Color.Yellow

            ElseIf d(2) = "I" Then
                MyFont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(pp).Cells(colno).Style.font = MyFont
            End If
        Next
        JK_CloseProgressbar()
        dtMain.Dispose() : mydataadapter.Dispose() : DtStart.Dispose() : cnReport.Close()
    End Sub
End Class
