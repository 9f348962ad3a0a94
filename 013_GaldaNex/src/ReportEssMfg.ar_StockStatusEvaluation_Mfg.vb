Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Partial Public Class ReportEssMfg
    Public Sub ar_StockStatusEvaluation_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution continues with the next one. A row with a
        ' bad or missing value can therefore end up with some cells blank while the loop goes on.
        On Error Resume Next
        Dim i As Object
        Dim j As Object
        Dim tm As Object
        Dim docno As Object
        Dim rw As Object
        ' Suffix 1 holds the running sums for the current product and is cleared at each product
        ' break. Suffix 2 holds the grand totals. i1 and i2 carry net values, n1 and n2 trade
        ' values, and b1 and b2 institutional values.
        Dim q1, q2, s1, s2, t1, t2, m1, m2, n1, n2, b1, b2, i1, i2, d1, d2 As Object
        Dim mno As Integer

        Dim MyConn As New OleDbConnection
        MyConn.ConnectionString = constring
        MyConn.Open()

        Dim SQLQuery As String
        Dim sqlda As New OleDbDataAdapter
        Dim DRS As DataRow
        Dim DTS As New DataTable
        Dim font_B As System.Drawing.Font
        Dim lstFormula As New ArrayList

        myform.lblGSTR.Text = "Stock Evaluation Report For All Company"
        myform.Text = "Stock Evaluation Report For All Company"
        myform.show()


        Dim pwd As String = ""
        ' InStr is 1-based, so pos + 17 as a 0-based Substring start lands just past the
        ' 18-character key. Everything up to the end of the string is taken, so the password must
        ' be the last entry in the connection string.
        Dim pos As Integer = InStr(constring, "Database Password=")
        If pos > 0 Then
            pwd = constring.Substring(pos + 17)
        End If
        Dim MFG As String = MyConn.DataSource.Substring(MyConn.DataSource.LastIndexOf("\") + 1)
        ' For a data source ending in \PMSMABC.MDB, MFG is "PMSMABC.MDB" and HOFGNAME is
        ' "pmsabc.mdb". Every "PMSM" in the upper-cased name is removed, not only a leading one.
        Dim HOFGNAME As String = "pms" & MFG.ToUpper.Replace("PMSM", "").ToLower


        ' The bracketed prefix makes Jet read the head-office tables, with the given password,
        ' through the connection already open.
        SQLQuery = "select count(*) as pq  from [; PWD=" & pwd & ";DATABASE=" & HOFGNAME & "].stock left join [; PWD=" & pwd & ";DATABASE=" & HOFGNAME & "].Product on stock.pno1 = product.pno1  where quantity>0"

        sqlda.SelectCommand = New OleDbCommand(SQLQuery, MyConn)

        sqlda.Fill(DTS)


        ' Sorting by pno1 first keeps each product's batches together. The subtotal break fires on
        ' every change of pno1, so a different first sort key would split one product into several
        ' TOTAL rows. Only stock with quantity above zero is listed.
        SQLQuery = "Select Product.pno1,Product.pname,product.groupname,stock.batchno,stock.expdate,stock.batchno,stock.quantity, stock.purchaserate,stock.salerate,stock.mrp,stock.netrate,stock.traderate,stock.instrate  from [; PWD=" & pwd & ";DATABASE=" & HOFGNAME & "].stock left join [; PWD=" & pwd & ";DATABASE=" & HOFGNAME & "].Product on stock.pno1 = product.pno1  where quantity>0 order by Product.pno1,Product.pname,product.groupname,stock.batchno,stock.expdate,stock.batchno, stock.quantity,stock.purchaserate,stock.salerate,stock.mrp,stock.netrate,stock.traderate,stock.instrate"

        sqlda.SelectCommand = New OleDbCommand(SQLQuery, MyConn)

        DTS = New DataTable
        sqlda.Fill(DTS)

        '*******************************


        i = 0

        ' dtMain is passed ByVal, so the caller never sees the table built here. The grid is bound
        ' to it directly.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("No", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Group Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BatchName", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Exp. Date", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Pur. Rt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("P. Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Sale Rt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Sale Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("M.R.P", GetType(String)))
        dtMain.Columns.Add(New DataColumn("M.R.P. Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Net Rt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Net Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Trade Rt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Trade Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Inst. Rt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Inst. Eva", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Excise Value", GetType(String)))

        Call JK_Modprogress.JK_ShowProgressbar("Stock Evaluation Report For All Company", "Preparing...", myform, 0, 0, "")
        q2 = 0
        s2 = 0
        t2 = 0
        m2 = 0
        d2 = 0
        b2 = 0
        i2 = 0
        n2 = 0
        i1 = 0
        n1 = 0
        b1 = 0
        j = 0
        i = 0
        tm = 0
        rw = 0

        ' DRS always points at the last row of dtMain, which is still empty. This first row stays
        ' blank at the top of the grid.
        DRS = dtMain.NewRow()
        dtMain.Rows.Add(DRS)

        For i = 0 To DTS.Rows.Count - 1
            ' When this returns True the sub exits at once, before the grid is bound.
            If JK_Modprogress.JK_ReSetProgressbar("Stock Evaluation Report For All Company", "Preparing...", 0, 0, "", -1) = True Then
                MyConn.Close()
                Exit Sub
            End If
            ' A change of pno1 starts a new product. rw > 0 skips the subtotal before the first
            ' product. The TOTAL is written into the empty trailing row left by the previous
            ' batch.
            If tm <> DTS.Rows(i)("pno1") Then
                If rw > 0 Then
                    DRS(2) = "TOTAL"
                    ' Each entry has the form "row:  col:style". Count - 1 is the index of DRS
                    ' because DRS is always the last row added. Val in the styling loop ignores
                    ' the padding spaces. B makes the cell bold.
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  2:B")
                    DRS(5) = Format(q1, "########0.0###")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  5:B")
                    DRS(7) = Format(s1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  7:B")
                    DRS(9) = Format(t1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  9:B")
                    DRS(11) = Format(m1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  11:B")
                    DRS(13) = Format(i1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  13:B")
                    DRS(15) = Format(n1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  15:B")
                    DRS(17) = Format(b1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  17:B")
                    DRS(18) = Format(d1, "########0.00")
                    lstFormula.Add(dtMain.Rows.Count - 1 & ":  18:B")
                    q1 = 0
                    s1 = 0
                    t1 = 0
                    m1 = 0
                    d1 = 0
                    i1 = 0
                    n1 = 0
                    b1 = 0

                    DRS = dtMain.NewRow()
                    dtMain.Rows.Add(DRS)

                End If

                ' The product number, name and group share a row with the first batch of that
                ' product.
                rw = rw + 1
                DRS = dtMain.NewRow()
                dtMain.Rows.Add(DRS)

                DRS(0) = DTS.Rows(i)("pno1")
                DRS(1) = DTS.Rows(i)("pname")
                DRS(2) = DTS.Rows(i)("groupname")
                tm = DTS.Rows(i)("pno1")
            End If

            DRS(3) = DTS.Rows(i)("batchno")
            If IsDBNull(DTS.Rows(i)("expdate")) = False Then
                DRS(4) = Format(DTS.Rows(i)("expdate"), "MM/yyyy")
            End If


            ' Whole quantities are shown as they are. Fractional ones get up to four decimals, so
            ' 2.5 shows "2.5" and 3 shows "3".
            If DTS.Rows(i)("quantity") <> (Int(DTS.Rows(i)("quantity"))) Then
                DRS(5) = Format(DTS.Rows(i)("quantity"), "########0.0###")
            Else
                DRS(5) = DTS.Rows(i)("quantity")
            End If

            q2 = q2 + DTS.Rows(i)("quantity")
            q1 = q1 + DTS.Rows(i)("quantity")

            DRS(6) = SK_ModGlobal.DecimalUpto24Num(DTS.Rows(i)("purchaserate"))
            DRS(7) = Format(DTS.Rows(i)("purchaserate") * DTS.Rows(i)("quantity"), "########0.00")

            s2 = s2 + DTS.Rows(i)("purchaserate") * DTS.Rows(i)("quantity")
            s1 = s1 + DTS.Rows(i)("purchaserate") * DTS.Rows(i)("quantity")
            DRS(8) = SK_ModGlobal.DecimalUpto24Num(DTS.Rows(i)("salerate"))
            DRS(9) = Format(DTS.Rows(i)("salerate") * DTS.Rows(i)("quantity"), "########0.00")
            t2 = t2 + DTS.Rows(i)("salerate") * DTS.Rows(i)("quantity")
            t1 = t1 + DTS.Rows(i)("salerate") * DTS.Rows(i)("quantity")
            DRS(10) = Format(DTS.Rows(i)("mrp"), "########0.00")
            DRS(11) = Format(DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity"), "########0.00")
            m2 = m2 + DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity")
            m1 = m1 + DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity")
            DRS(12) = SK_ModGlobal.DecimalUpto24Num(DTS.Rows(i)("netrate"))
            DRS(13) = Format(DTS.Rows(i)("netrate") * DTS.Rows(i)("quantity"), "########0.00")
            i2 = i2 + DTS.Rows(i)("netrate") * DTS.Rows(i)("quantity")
            i1 = i1 + DTS.Rows(i)("netrate") * DTS.Rows(i)("quantity")
            DRS(14) = SK_ModGlobal.DecimalUpto24Num(DTS.Rows(i)("traderate"))
            DRS(15) = Format(DTS.Rows(i)("traderate") * DTS.Rows(i)("quantity"), "########0.00")
            n2 = n2 + DTS.Rows(i)("traderate") * DTS.Rows(i)("quantity")
            n1 = n1 + DTS.Rows(i)("traderate") * DTS.Rows(i)("quantity")
            DRS(16) = SK_ModGlobal.DecimalUpto24Num(DTS.Rows(i)("instrate"))
            DRS(17) = Format(DTS.Rows(i)("instrate") * DTS.Rows(i)("quantity"), "########0.00")
            b2 = b2 + DTS.Rows(i)("instrate") * DTS.Rows(i)("quantity")
            b1 = b1 + DTS.Rows(i)("instrate") * DTS.Rows(i)("quantity")
            ' This value is the excise part of mrp times quantity. For example, an mrp of
            ' 112.3648 with a quantity of one gives 12.36.
            DRS(18) = Format((DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity") * 12.3648) / 112.3648, "########0.00")
            d2 = d2 + (DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity") * 12.3648) / 112.3648
            d1 = d1 + (DTS.Rows(i)("mrp") * DTS.Rows(i)("quantity") * 12.3648) / 112.3648
            ' Appends the next empty row, keeping DRS on the trailing row for either the next
            ' batch or a TOTAL.
            DRS = dtMain.NewRow()
            dtMain.Rows.Add(DRS)
            ' docno counts batch rows. It is shown under BatchName in the G TOTAL row.
            docno = docno + 1


        Next
        ' Closes the last product, since the break test is never reached after the final batch.
        ' With no stock rows this lands in the leading blank row.
        DRS(2) = "TOTAL"
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  2:B")
        DRS(5) = Format(q1, "#######0.0###")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  5:B")
        DRS(7) = Format(s1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  7:B")
        DRS(9) = Format(t1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  9:B")
        DRS(11) = Format(m1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  11:B")
        DRS(13) = Format(i1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  13:B")
        DRS(15) = Format(n1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  15:B")
        DRS(17) = Format(b1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  17:B")
        DRS(18) = Format(d1, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  18:B")
        ' Leaves one blank row between the last TOTAL and the G TOTAL row.
        DRS = dtMain.NewRow()
        dtMain.Rows.Add(DRS)

        DRS = dtMain.NewRow()
        dtMain.Rows.Add(DRS)
        DRS(2) = "G TOTAL"
        ' Y gives the grand-total cells a yellow background without bold.
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  2:Y")
        DRS(3) = docno
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  3:Y")

        DRS(5) = Format(q2, "########0.0###")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  5:Y")
        DRS(7) = Format(s2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  7:Y")
        DRS(9) = Format(t2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  9:Y")
        DRS(11) = Format(m2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  11:Y")
        DRS(13) = Format(i2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  13:Y")
        DRS(15) = Format(n2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  15:Y")
        DRS(17) = Format(b2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  17:Y")


        DRS(18) = Format(d2, "########0.00")
        lstFormula.Add(dtMain.Rows.Count - 1 & ":  18:Y")
        myform.dg.DataSource() = Nothing
        myform.dg.DataSource() = dtMain
        myform.dg.Columns(0).Width() = 80
        myform.dg.Columns(1).Width() = 200
        myform.dg.Columns(2).Width() = 150
        myform.dg.Columns(3).Width() = 100
        myform.dg.Columns(4).Width() = 100
        myform.dg.Columns(5).Width() = 100
        myform.dg.Columns(6).Width() = 100
        myform.dg.Columns(7).Width() = 100
        myform.dg.Columns(8).Width() = 100
        myform.dg.Columns(9).Width() = 100
        myform.dg.Columns(10).Width() = 100
        myform.dg.Columns(11).Width() = 100
        myform.dg.Columns(12).Width() = 100
        myform.dg.Columns(13).Width() = 100
        myform.dg.Columns(14).Width() = 100
        myform.dg.Columns(15).Width() = 100
        myform.dg.Columns(16).Width() = 100
        myform.dg.Columns(17).Width() = 100
        myform.dg.Columns(18).Width() = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(18).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(8).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(9).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(10).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(11).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(12).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(13).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(14).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(15).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(16).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(17).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(18).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleRight


        ' Styles are applied only after binding, because dg.Rows exist only once DataSource is
        ' set. Row indexes match dtMain's because the grid shows its rows in order.
        For mno = 0 To lstFormula.Count - 1
            Dim arr As String() = lstFormula(mno).ToString().Split(":")
            Dim fi As Integer = Val(arr(0))
            Dim fJ As Integer = Val(arr(1))
            If arr(2) = "BY" Then
                font_B = New System.Drawing.Font("Tahoma", 8, Drawing.FontStyle.Bold)
                myform.dg.Rows(fi).Cells(fJ).Style.font = font_B
                myform.dg.Rows(fi).Cells(fJ).Style.backcolor = Drawing.Color.Yellow
            ElseIf arr(2) = "B" Then

                font_B = New System.Drawing.Font("Tahoma", 8, Drawing.FontStyle.Bold)
                myform.dg.Rows(fi).Cells(fJ).Style.font = font_B
            ElseIf arr(2) = "Y" Then
                myform.dg.Rows(fi).Cells(fJ).Style.backcolor = Drawing.Color.Yellow

            ElseIf arr(2) = "I" Then
                font_B = New System.Drawing.Font("Tahoma", 8, Drawing.FontStyle.Italic)
                myform.dg.Rows(fi).Cells(fJ).Style.font = font_B
            End If
        Next


        Call JK_Modprogress.JK_CloseProgressbar()
        dtMain.Dispose()
        DTS.Dispose()
        MyConn.Close()
        MyConn.Close()


    End Sub


End Class
