Imports System.Data.OleDb
Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports GaldaNex.clsCrystal


Partial Public Class ReportEssMfg

    Sub MonthlyProductionPlanning(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                  ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        'used in Menu:- MfgStatusRpt- Monthly Planning
        On Error Resume Next
        Dim con1 As New OleDbConnection
        Dim dpr As DataRow
        Dim sql, sqlMainPNo, sqlBatch As Object
        Dim sqlCost As String = ""
        Dim db1, db2 As Object
        Dim i As Integer, j As Integer
        Dim dt1, dt3 As New DataTable
        Dim dr1 As DataRow
        Dim ValueArray As New ArrayList
        Dim ColNoUsed() As String
        Dim strNextPno As String = ""
        Dim centcode As String
        Dim dbname As String
        Dim spvrold, strdbpath As String
        Dim adp As New OleDbDataAdapter
        Dim curproductpno As String, prvproductpno As String
        Dim gtotal1 As Object

        Dim f As Font
        Dim rowindex As Integer, colindex As Integer
        Dim strcompvaltotal As String

        con1.ConnectionString = constring
        con1.Open()

        myform.lblGSTR.Text = "Monthly Production Planning From : " & Format(cdt1, "dd/MM/yy") & " To: " & Format(cdt2, "dd/MM/yy")
        myform.text = "Monthly Planning"
        myform.show()

        sqlMainPNo = "Select Distinct batchtabledetail1.Pno As Pno1 From Batchtabledetail1 Where batchtabledetail1.Batchtablename In (" & P_TName & ")"
        adp.SelectCommand = New OleDbCommand(sqlMainPNo, con1)
        adp.Fill(dt1)

        For i = 0 To dt1.Rows.Count - 1
            If strNextPno = "" Then
                strNextPno = "'" & dt1.Rows(i).Item("Pno1") & "'"
            Else
                strNextPno = strNextPno & ",'" & dt1.Rows(i).Item("Pno1") & "'"
            End If
        Next i

        JK_ShowProgressbar("Production Cost Calculation", "Preparing...", myform, 0, 0, "")

        'Fetching Prod, Comp from temp folder
        spvrold = ""
        j = InStr(constring, "Database Password=")
        If j > 0 Then
            spvrold = constring.Substring(j + 17)
        End If
        strdbpath = con1.DataSource
        i = strdbpath.LastIndexOf("\") + 1
        centcode = strdbpath.Substring(i)
        dbname = "pms" & centcode.ToUpper.Replace("PMSM", "").ToLower

        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PRODUCTION PLANNING", GetType(System.String)))

        db1 = DateSerial(Year(cdt1), Month(cdt1), 1) : db2 = cdt2
        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        ValueArray.Add(dtMain.Rows.Count - 1 & ":0" & ":B")

        i = 1
        Do While db1 <= db2
            If i > 0 Then
                dtMain.Columns.Add(New DataColumn(Format(db1, "MMM yy"), GetType(System.String)))
            End If
            db1 = DateAdd("m", 1, CDate(db1))
            i = i + 1
        Loop
        dtMain.Columns.Add(New DataColumn("TOTAL", GetType(System.String)))
        dpr(dtMain.Columns.Count - 1) = "TOTAL"

        ValueArray.Add(dtMain.Rows.Count - 1 & ":" & i & ":B")

        'Fill Monthly Plan
        sql = "SELECT * FROM PrPlanning Where Pdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# And Protocolname In (" & P_TName & ") Order By Pdate,Protocolname"
        adp.SelectCommand = New OleDbCommand(sql, con1)
        dt1 = New DataTable
        adp.Fill(dt1)
        j = 0
        For Each dpr In dt1.Rows
            dr1 = dtMain.NewRow
            dtMain.Rows.Add(dr1)
            j = j + 1
            dr1(0) = dpr.Item("Protocolname")
            dr1(1) = Format(dpr.Item("Batchsize"), "########0.00##")
            dr1(2) = Format(dpr.Item("Pdate"), "dd/MM/yyyy")
            dr1(3) = dpr.Item("Sno")
        Next

        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        dpr(0) = "TOTAL"
        ValueArray.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":B")
        dpr(1) = Format(dt1.Compute("Sum(Batchsize)", ""), "########0.00##")
        ValueArray.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":B")


        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        curproductpno = ""
        prvproductpno = ""
        strCompvaltotal = ""

        sqlCost = "Select Product.Pno1 As Pno1,Product.Pname As Pname,Product.Groupname As Groupname,Party.Pname As Company " & _
                "From [; PWD=" & spvrold & ";DATABASE=" & dbname & "].Product " & _
                "INNER JOIN [; PWD=" & spvrold & ";DATABASE=" & dbname & "].Party On Product.Company = Party.Pcode " & _
                "Where Val(Product.Pno1) In (" & strNextPno & ") " & _
                "ORDER BY Product.Groupname,Product.Pname  "
        adp.SelectCommand = New OleDbCommand(sqlCost, con1)
        adp.Fill(dt3)

        sqlBatch = "SELECT batchtabledetail1.pno As Pno1,Format(PrPlanning.pdate,'MMM YY') As Smonth, Sum(batchtabledetail1.Quantity/batchtable.batchsizeunit*Prplanning.batchsize) AS Qty" & _
            " FROM (PrPlanning INNER JOIN batchtable ON PrPlanning.protocolname = batchtable.batchtablename) INNER JOIN batchtabledetail1 ON batchtable.batchtablename = batchtabledetail1.batchtablename" & _
            " Where PrPlanning.Pdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# And PrPlanning.Protocolname In (" & P_TName & ")" & _
            " GROUP BY PrPlanning.pdate,batchtabledetail1.pno Order By batchtabledetail1.pno"
        adp.SelectCommand = New OleDbCommand(sqlBatch, con1)
        dt1 = New DataTable
        adp.Fill(dt1)

        gtotal1 = 0
        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        dpr(0) = "GROUP / PRODUCT NAME"
        ValueArray.Add(dtMain.Rows.Count - 1 & ":0:B")

        For j = 1 To dtMain.Columns.Count - 1
            dpr(j) = dtMain.Columns(j).ColumnName
            ValueArray.Add(dtMain.Rows.Count - 1 & ":" & j & ":B")

        Next

        'Ends Fetching Prod, Comp from temp folder

        'Prepare Cost Analysis Report

        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        For Each dpr1 As DataRow In dt3.Rows
            curproductpno = dpr1.Item("Groupname")

            If prvproductpno <> curproductpno Then
                If gtotal1 = 1 Then
                    dpr = dtMain.NewRow
                    dtMain.Rows.Add(dpr)

                    For j = 0 To dtMain.Columns.Count - 1
                        dpr(j) = "0"
                        ValueArray.Add(dtMain.Rows.Count - 1 & ":" & j & ":B")
                    Next
                    dpr(0) = "TOTAL"
                    Dim drGroup() As DataRow
                    drGroup = dt1.Select("Pno1 in (" & strCompvaltotal & ")")

                    For k As Integer = 0 To drGroup.Length - 1
                        Dim drr As DataRow
                        drr = drGroup(k)
                        dpr.Item(drr.Item("Smonth")) += drr.Item("Qty")
                        dpr.Item("TOTAL") += drr.Item("Qty")
                    Next

                End If
                strCompvaltotal = ""

                dpr = dtMain.NewRow
                dtMain.Rows.Add(dpr)
                dpr(0) = curproductpno
                ValueArray.Add(dtMain.Rows.Count - 1 & ":0" & ":BY")
                prvproductpno = curproductpno
                gtotal1 = 0
            End If

            dpr = dtMain.NewRow
            dtMain.Rows.Add(dpr)
            For j = 0 To dtMain.Columns.Count - 1
                dpr(j) = "0"
            Next
            dpr(0) = dpr1.Item("Pname")

            'Code to Load Batch Qty
            Dim dr() As DataRow

            'TRAVERSAL IN GROUP BASED ON PNO1
            dr = dt1.Select("Pno1 in (" & dpr1.Item("Pno1") & ")")

            For k As Integer = 0 To dr.Length - 1
                Dim drr As DataRow
                drr = dr(k)
                dpr.Item(drr.Item("Smonth")) += drr.Item("Qty")
                dpr.Item("TOTAL") += drr.Item("Qty")
            Next


            If strCompvaltotal = "" Then
                strCompvaltotal = dpr1.Item("Pno1")
            Else
                strCompvaltotal = strCompvaltotal + ("," & dpr1.Item("Pno1"))
                gtotal1 = 1
            End If

        Next

        If gtotal1 = 1 Then
            dpr = dtMain.NewRow
            dtMain.Rows.Add(dpr)
            For j = 0 To dtMain.Columns.Count - 1
                dpr(j) = "0"
                ValueArray.Add(dtMain.Rows.Count - 1 & ":" & j & ":B")
            Next
            dpr(0) = "TOTAL"
            Dim drLast() As DataRow
            drLast = dt1.Select("Pno1 in (" & strCompvaltotal & ")")
            For Each drr As DataRow In drLast
                dpr.Item(drr.Item("Smonth")) += drr.Item("Qty")
                dpr.Item("TOTAL") += drr.Item("Qty")
            Next
        End If

        'Add Grand Total Row
        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)
        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)

        ValueArray.Add(dtMain.Rows.Count - 1 & ":0:BY")

        For j = 0 To dtMain.Columns.Count - 1
            dpr(j) = "0"
            ValueArray.Add(dtMain.Rows.Count - 1 & ":" & j & ":BY")
        Next
        dpr(0) = "G TOTAL"
        For Each dpr1 As DataRow In dt1.Rows
            dpr.Item(dpr1.Item("Smonth")) += dpr1.Item("Qty")
            dpr.Item("Total") += dpr1.Item("Qty")
        Next


        dpr = dtMain.NewRow
        dtMain.Rows.Add(dpr)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 90
        myform.dg.Columns(2).Width = 90
        For i = 0 To dtMain.Columns.Count - 1
            If i > 2 Then myform.dg.Columns(i).Width = 70
            If i > 0 Then myform.dg.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If i > 3 Then myform.dg.Columns(i).HeaderText = ""
        Next

        myform.dg.Columns(0).HeaderText = "PRODUCTION PLANNING"
        myform.dg.Columns(1).HeaderText = "BATCH SIZE"
        myform.dg.Columns(2).HeaderText = "PLAN DATE"
        myform.dg.Columns(3).HeaderText = "PLAN NO"

        myform.dg.Columns(dtMain.Columns.Count - 1).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        For j1 As Integer = 0 To ValueArray.Count - 1
            ColNoUsed = ValueArray.Item(j1).ToString.Split(":")
            rowindex = Val(ColNoUsed(0))
            colindex = Val(ColNoUsed(1))


            If ColNoUsed(2) = "BY" Then
                f = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f
                myform.dg.Rows(rowindex).Cells(colindex).Style.backcolor = Color.Yellow
            ElseIf ColNoUsed(2) = "B" Then
                f = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f
            ElseIf ColNoUsed(2) = "Y" Then
                myform.dg.Rows(rowindex).Cells(colindex).Style.backcolor = Color.Yellow
            ElseIf ColNoUsed(2) = "I" Then
                f = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f
            End If

        Next
        dt1.Dispose()
        dt3.Dispose()
        con1.Close()

        JK_CloseProgressbar()
    End Sub


End Class
