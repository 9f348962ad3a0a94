Option Explicit On
Imports System.Data.OleDb

''' <summary>
''' Form that lists the orders of one date, shows their item lines and converts the checked ones
''' into sale invoices. It reads two OleDb connection strings that a caller puts in the hidden
''' labels lblConnectionString and lblConnectionString2 before the form loads.
''' </summary>
Public Class pmsFrmOderInToSale
    Dim D_Pwd As String = ""
    Dim asConStr As String
    Dim asConStr2 As String
    Dim dtOrderIn As New System.Data.DataTable
    Dim dtOrderInDetail As New System.Data.DataTable
    Dim dtProduct As New System.Data.DataTable
    Dim dtParty As New System.Data.DataTable
    Private Sub pmsFrmOderInToSale_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The connection strings are read only once, here. Changing the labels after Load has no
        ' effect on this form.
        asConStr = lblConnectionString.Text
        asConStr2 = lblConnectionString2.Text
        cbORDMode.Checked = False
        cbORDMode.Visible = False
        Dim _con As New OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()
        Dim sql1 As String

        sql1 = "Select * from billSeries Order By invoicetype"
        Dim dtTemp As New DataTable
        Dim da As New OleDbDataAdapter
        da = New OleDbDataAdapter(sql1, _con)
        da.Fill(dtTemp)

        ddlSeries.Items.Clear()
        ' Index 0 of both series lists is a blank entry meaning no series. So a count above 1
        ' below means at least one real series exists.
        ddlSeries.Items.Add("")
        ddlSeriesS.Items.Clear()
        ddlSeriesS.Items.Add("")
        For i4 As Integer = 0 To dtTemp.Rows.Count - 1
            ' Series with invoicetype 1 go to the tax invoice list. Every other type goes to the
            ' bill of supply list.
            If dtTemp.Rows(i4)("invoicetype") = 1 Then
                ddlSeries.Items.Add(dtTemp.Rows(i4)("seriesname"))
            Else
                ddlSeriesS.Items.Add(dtTemp.Rows(i4)("seriesname"))
            End If
        Next
        If ddlSeries.Items.Count > 1 Then ddlSeries.SelectedIndex = 1
        If ddlSeriesS.Items.Count > 1 Then ddlSeriesS.SelectedIndex = 1

        ' The saved settings are one parameter2 row keyed by 'webordseriesname'.
        ' btnExportToSale_Click deletes and rewrites that row on every export.
        sql1 = "select * from parameter2 where lcase(fieldname1)='webordseriesname'"
        dtTemp = New DataTable
        da = New OleDbDataAdapter
        da = New OleDbDataAdapter(sql1, _con)
        da.Fill(dtTemp)
        Label18.Text = ""
        If dtTemp.Rows.Count > 0 Then
            If dtTemp.Rows(0)("fieldname1") <> "" Then
                ' When the value changes, setting cbAn raises cbAn_CheckedChanged, which refills
                ' both series lists. So this must run before the saved series names are applied
                ' below, or they would be reset.
                If dtTemp.Rows(0)("fieldvalue1") = 1 Then
                    cbAn.Checked = True
                Else
                    cbAn.Checked = False
                End If

                ' FiledValue2 and FiledUsedName are the column names as spelled in parameter2. The
                ' insert in btnExportToSale_Click uses the same spelling.
                If dtTemp.Rows(0)("FiledValue2") <> "" Then
                    ddlSeries.Text = dtTemp.Rows(0)("FiledValue2")
                Else
                    ddlSeries.SelectedIndex = 0
                End If

                If dtTemp.Rows(0)("FiledUsedName") <> "" Then
                    ddlSeriesS.Text = dtTemp.Rows(0)("FiledUsedName")
                Else
                    ddlSeriesS.SelectedIndex = 0
                End If

                Label18.Text = "Saved Setting Found"
            End If
        End If

        _con.Close()
        ' This is set after the lists are loaded so that btnShow and asPartyDetails work one row
        ' per order. The checkbox itself stays hidden.
        cbORDMode.Checked = True
        ' Hides the order list grid, leaving only the party/order grid and the item grid.
        SplitContainer2.Panel2Collapsed = True
    End Sub

    Private Sub btnShow_Click(sender As System.Object, e As System.EventArgs) Handles btnShow.Click
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()

        Dim sql1 As String = ""
        Dim Rs As New System.Data.DataTable
        Dim sDate As String = ""
        ' Access reads date literals month first, so the picker value is formatted MM/dd/yyyy
        ' between # signs.
        sDate = "#" & Format(dtp.Value.Date, "MM/dd/yyyy") & "#"
        Dim daTemp As New System.Data.OleDb.OleDbDataAdapter
        sql1 = ""


        ' In party mode Cells(1) holds the order count of each party; in order mode it holds the
        ' order number. Later code reads Cells(1) as an order number.
        If cbORDMode.Checked = False Then

            sql1 = "SELECT party.pcode, party.pname, count(OrderIn.sno) as totOrd, format(orderin.date,'dd/MM/yyyy') as OrdDate FROM (OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN party ON OrderIn.pcode = party.pcode  where [Date] = " & _
             sDate & " group by party.pcode, party.pname,orderin.date"

            dgParty.Rows.Clear()
            daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
            daTemp.Fill(Rs)

            For i As Integer = 0 To Rs.Rows.Count - 1
                dgParty.Rows.Add()
                Dim rCnt As Integer = dgParty.Rows.Count - 1
                dgParty.Rows(rCnt).Cells(0).Value = Rs.Rows(i)("pname")
                ' The party code is kept in the Tag of the name cell, and callers join these tags
                ' into an IN list.
                dgParty.Rows(rCnt).Cells(0).Tag = Rs.Rows(i)("pcode")
                dgParty.Rows(rCnt).Cells(1).Value = Rs.Rows(i)("totord")
                dgParty.Rows(rCnt).Cells(2).Value = Rs.Rows(i)("orddate")
            Next
            _con.Close()
            dgParty.ClearSelection()
        Else
            sql1 = "SELECT party.pcode, party.pname, orderin.sno, count(OrderIn.sno) as totOrd,format(orderin.date,'dd/MM/yyyy') as OrdDate FROM (OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN party ON OrderIn.pcode = party.pcode  where [Date] = " & _
              sDate & " group by party.pcode, party.pname,orderin.sno,orderin.date"

            dgParty.Rows.Clear()
            daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
            daTemp.Fill(Rs)

            For i As Integer = 0 To Rs.Rows.Count - 1
                dgParty.Rows.Add()
                Dim rCnt As Integer = dgParty.Rows.Count - 1
                dgParty.Rows(rCnt).Cells(0).Value = Rs.Rows(i)("pname")
                dgParty.Rows(rCnt).Cells(0).Tag = Rs.Rows(i)("pcode")
                dgParty.Rows(rCnt).Cells(1).Value = Rs.Rows(i)("sno")
                dgParty.Rows(rCnt).Cells(2).Value = Rs.Rows(i)("orddate")
            Next
            _con.Close()
            dgParty.ClearSelection()
        End If

        ' In order mode this counts the orders listed, not distinct parties.
        lbltotParty.Text = Rs.Rows.Count.ToString
    End Sub
    ''' <summary>
    ''' PartyCode is a comma-separated list placed as-is into an SQL IN clause, so it must not be
    ''' empty. Callers check this before calling.
    ''' </summary>
    Private Sub asLoadOrderEntry(ByVal PartyCode As String)
        Dim sql1 As String = ""
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()
        Dim rsTemp As System.Data.DataTable
        Dim daTemp As System.Data.OleDb.OleDbDataAdapter
        Dim sDate As String = ""
        sDate = "#" & Format(dtp.Value.Date, "MM/dd/yyyy") & "#"
        Dim rCnt As Integer
        sql1 = "Select orderin.*, party.pname from orderin left join party on orderin.pcode=party.pcode where orderin.pcode in (" & _
          PartyCode & ") and orderin.[date]=" & sDate & " order by  sno"
        rsTemp = New System.Data.DataTable
        daTemp = New System.Data.OleDb.OleDbDataAdapter
        daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
        daTemp.Fill(rsTemp)
        dg.Rows.Clear()
        For i As Integer = 0 To rsTemp.Rows.Count - 1
            dg.Rows.Add()
            rCnt = dg.Rows.Count - 1
            dg.Rows(rCnt).Cells(0).Value = rsTemp.Rows(i)("sno")
            dg.Rows(rCnt).Cells(1).Value = Format(rsTemp.Rows(i)("date"), "dd/MM/yyyy")
            dg.Rows(rCnt).Cells(2).Value = rsTemp.Rows(i)("pname")
            dg.Rows(rCnt).Cells(3).Value = rsTemp.Rows(i)("noofitem")
            dg.Rows(rCnt).Cells(4).Value = Format(rsTemp.Rows(i)("gross"), "##########0.00")
        Next
        _con.Close()
        dg.ClearSelection()
        Label7.Text = "Order List of all selected party."
        Label5.Text = dg.RowCount.ToString
        ' The item grid is loaded with the same party list, and its row count is shown only after
        ' that load ends.
        asLoadOrderEntryDetail(PartyCode)
        Label8.Text = dg1.RowCount.ToString
    End Sub
    Private Sub asLoadOrderEntry_PartyWise(ByVal PartyCode As String)
        Dim sql1 As String = ""
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()
        Dim rsTemp As System.Data.DataTable
        Dim daTemp As System.Data.OleDb.OleDbDataAdapter
        Dim sDate As String = ""
        sDate = "#" & Format(dtp.Value.Date, "MM/dd/yyyy") & "#"
        Dim rCnt As Integer
        sql1 = "Select orderin.*, party.pname from orderin left join party on orderin.pcode=party.pcode where orderin.pcode in (" & _
          PartyCode & ") and orderin.[date]=" & sDate & " order by  sno"
        rsTemp = New System.Data.DataTable
        daTemp = New System.Data.OleDb.OleDbDataAdapter
        daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
        daTemp.Fill(rsTemp)
        dg.Rows.Clear()
        For i As Integer = 0 To rsTemp.Rows.Count - 1
            dg.Rows.Add()
            rCnt = dg.Rows.Count - 1
            dg.Rows(rCnt).Cells(0).Value = rsTemp.Rows(i)("sno")
            dg.Rows(rCnt).Cells(1).Value = Format(rsTemp.Rows(i)("date"), "dd/MM/yyyy")
            dg.Rows(rCnt).Cells(2).Value = rsTemp.Rows(i)("pname")
            dg.Rows(rCnt).Cells(3).Value = rsTemp.Rows(i)("noofitem")
            dg.Rows(rCnt).Cells(4).Value = Format(rsTemp.Rows(i)("gross"), "##########0.00")
        Next
        _con.Close()
        dg.ClearSelection()
        Label7.Text = "Order List of all selected party."
        Label5.Text = dg.RowCount.ToString
        asLoadOrderEntryDetail(PartyCode)
        Label8.Text = dg1.RowCount.ToString
    End Sub
    ''' <summary>
    ''' Fills the item grid by party codes, writing thirteen cells from Cells(0) to Cells(12).
    ''' </summary>
    Private Sub asLoadOrderEntryDetail(ByVal PartyCode As String)
        Dim sql1 As String = ""
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()
        Dim rsTemp As System.Data.DataTable
        Dim daTemp As System.Data.OleDb.OleDbDataAdapter
        Dim sDate As String = ""
        sDate = "#" & Format(dtp.Value.Date, "MM/dd/yyyy") & "#"
        Dim rCnt As Integer

        ' Stock is summed per product through a left join, so every other selected column must
        ' appear in the group by. A product with no stock rows gives a null total.
        sql1 = "SELECT OrderIn.sno, product.pname, product.pno1, OrderIndetail.batchno, OrderIndetail.rate, OrderIndetail.mrp, " & _
        " OrderIndetail.quantity, OrderIndetail.amount, OrderIndetail.packing, Factorymaster.Sname as FactoryName, VehicleMaster.vehiclename, sum(Stock.Quantity) as totStock, " & _
        " orderindetail.ReleaseQty, orderindetail.quantity-orderindetail.ReleaseQty as BalQty " & _
        " FROM ((((OrderIn INNER JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN product ON OrderIndetail.pno1 = product.pno1) " & _
        " LEFT JOIN VehicleMaster ON OrderIndetail.VehicleNo = VehicleMaster.sno) " & _
        " LEFT JOIN Factorymaster ON OrderIndetail.FactoryNo = Factorymaster.Sno) " & _
        " left join stock on product.pno1=stock.pno1 " & _
        " where orderin.date = " & sDate & " and orderin.pcode in (" & PartyCode & ") group by OrderIn.sno, product.pname, product.pno1, " & _
        "OrderIndetail.batchno, OrderIndetail.rate, OrderIndetail.mrp, OrderIndetail.quantity, OrderIndetail.amount, OrderIndetail.packing, Factorymaster.Sname , VehicleMaster.vehiclename,orderindetail.ReleaseQty" & _
        " order by orderin.sno"


        rsTemp = New System.Data.DataTable
        daTemp = New System.Data.OleDb.OleDbDataAdapter
        daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
        daTemp.Fill(rsTemp)

        dg1.Rows.Clear()
        For i As Integer = 0 To rsTemp.Rows.Count - 1
            dg1.Rows.Add()
            rCnt = dg1.Rows.Count - 1
            dg1.Rows(rCnt).Cells(0).Value = rsTemp.Rows(i)("sno")
            dg1.Rows(rCnt).Cells(1).Value = rsTemp.Rows(i)("pname")
            dg1.Rows(rCnt).Cells(1).Tag = rsTemp.Rows(i)("pno1")
            dg1.Rows(rCnt).Cells(2).Value = rsTemp.Rows(i)("batchno")
            dg1.Rows(rCnt).Cells(3).Value = Format(rsTemp.Rows(i)("mrp"), "#########0.00")
            dg1.Rows(rCnt).Cells(4).Value = Format(rsTemp.Rows(i)("rate"), "#########0.00")
            dg1.Rows(rCnt).Cells(5).Value = Format(rsTemp.Rows(i)("quantity"), "#########0.00")
            dg1.Rows(rCnt).Cells(6).Value = Format(rsTemp.Rows(i)("amount"), "#########0.00")
            dg1.Rows(rCnt).Cells(7).Value = rsTemp.Rows(i)("packing")
            dg1.Rows(rCnt).Cells(8).Value = rsTemp.Rows(i)("factoryname")
            dg1.Rows(rCnt).Cells(9).Value = rsTemp.Rows(i)("vehiclename")
            ' Val of the text turns a null stock total into 0, shown as "0.00".
            dg1.Rows(rCnt).Cells(10).Value = Format(Val(rsTemp.Rows(i)("totStock").ToString), "########0.00")
            dg1.Rows(rCnt).Cells(11).Value = rsTemp.Rows(i)("ReleaseQty")
            dg1.Rows(rCnt).Cells(12).Value = rsTemp.Rows(i)("BalQty")
        Next

        _con.Close()
    End Sub
    ''' <summary>
    ''' OrderNo is a comma-separated list of order numbers for the IN clause and must not be empty.
    ''' This layout puts the category text in Cells(2), which btnExportToSale_Click reads.
    ''' </summary>
    Private Sub asLoadOrderEntryDetail_OrderWise(ByVal OrderNo As String)
        Dim sql1 As String = ""
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr
        _con.Open()
        Dim rsTemp As System.Data.DataTable
        Dim daTemp As System.Data.OleDb.OleDbDataAdapter
        Dim sDate As String = ""
        sDate = "#" & Format(dtp.Value.Date, "MM/dd/yyyy") & "#"
        Dim rCnt As Integer

        ' Codes 1 to 4 map to the four category labels. Any other code, including null, falls to
        ' 'GST APPLICABLE'. These exact strings are compared in btnExportToSale_Click.
        sql1 = "SELECT OrderIn.sno, product.pname, product.pno1, OrderIndetail.batchno, OrderIndetail.rate, OrderIndetail.mrp, " & _
        " OrderIndetail.quantity, OrderIndetail.amount, OrderIndetail.packing, Factorymaster.Sname as FactoryName, VehicleMaster.vehiclename, sum(Stock.Quantity) as totStock, " & _
        " orderindetail.ReleaseQty, orderindetail.quantity-orderindetail.ReleaseQty as BalQty, " & _
        " iif(product.gstProdCategory=1,'GST APPLICABLE',iif(product.gstProdCategory=2,'NIL RATED',iif(product.gstProdCategory=3,'EXEMPTED',iif(product.gstProdCategory=4,'ZERO RATED','GST APPLICABLE')))) as PCat,product.groupname,product.saletax,product.saletaxretail " & _
        " FROM ((((OrderIn INNER JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN product ON OrderIndetail.pno1 = product.pno1) " & _
        " LEFT JOIN VehicleMaster ON OrderIndetail.VehicleNo = VehicleMaster.sno) " & _
        " LEFT JOIN Factorymaster ON OrderIndetail.FactoryNo = Factorymaster.Sno) " & _
        " left join stock on product.pno1=stock.pno1 " & _
        " where orderin.date = " & sDate & " and orderin.sno in (" & OrderNo & ") group by OrderIn.sno, product.pname, product.pno1, " & _
        "OrderIndetail.batchno, OrderIndetail.rate, OrderIndetail.mrp, OrderIndetail.quantity, OrderIndetail.amount, OrderIndetail.packing, Factorymaster.Sname , VehicleMaster.vehiclename,orderindetail.ReleaseQty,product.gstProdCategory,product.groupname,product.saletax,product.saletaxretail" & _
        " order by orderin.sno"


        rsTemp = New System.Data.DataTable
        daTemp = New System.Data.OleDb.OleDbDataAdapter
        daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
        daTemp.Fill(rsTemp)

        dg1.Rows.Clear()
        For i As Integer = 0 To rsTemp.Rows.Count - 1
            dg1.Rows.Add()
            rCnt = dg1.Rows.Count - 1
            dg1.Rows(rCnt).Cells(0).Value = rsTemp.Rows(i)("sno")
            dg1.Rows(rCnt).Cells(1).Value = rsTemp.Rows(i)("pname")
            dg1.Rows(rCnt).Cells(1).Tag = rsTemp.Rows(i)("pno1")
            dg1.Rows(rCnt).Cells(2).Value = rsTemp.Rows(i)("PCat")
            dg1.Rows(rCnt).Cells(3).Value = rsTemp.Rows(i)("groupname")
            dg1.Rows(rCnt).Cells(4).Value = rsTemp.Rows(i)("batchno")
            dg1.Rows(rCnt).Cells(5).Value = Format(rsTemp.Rows(i)("mrp"), "#########0.00")
            dg1.Rows(rCnt).Cells(6).Value = Format(rsTemp.Rows(i)("rate"), "#########0.00")
            dg1.Rows(rCnt).Cells(7).Value = Format(rsTemp.Rows(i)("quantity"), "#########0.00")
            dg1.Rows(rCnt).Cells(8).Value = Format(rsTemp.Rows(i)("amount"), "#########0.00")
            dg1.Rows(rCnt).Cells(9).Value = rsTemp.Rows(i)("packing")
            dg1.Rows(rCnt).Cells(10).Value = rsTemp.Rows(i)("factoryname")
            dg1.Rows(rCnt).Cells(11).Value = rsTemp.Rows(i)("vehiclename")
            dg1.Rows(rCnt).Cells(12).Value = Format(Val(rsTemp.Rows(i)("totStock").ToString), "########0.00")
            dg1.Rows(rCnt).Cells(13).Value = rsTemp.Rows(i)("ReleaseQty")
            ' BalQty is quantity minus released quantity. For example, 10 ordered and 4 released
            ' gives 6.
            dg1.Rows(rCnt).Cells(14).Value = rsTemp.Rows(i)("BalQty")

            dg1.Rows(rCnt).Cells(15).Value = rsTemp.Rows(i)("SaleTax")
            dg1.Rows(rCnt).Cells(16).Value = rsTemp.Rows(i)("SaleTaxRetail")
        Next

        _con.Close()
        dg1.ClearSelection()
    End Sub
    Private Sub dgParty_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgParty.CellMouseClick

    End Sub
    ''' <summary>
    ''' The party grid is EditProgrammatically, so a click does not tick the checkbox by itself.
    ''' asPartyDetails does the toggling.
    ''' </summary>
    Private Sub dgParty_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgParty.CellContentClick
        asPartyDetails(False)
    End Sub
    Private Sub btnExportToSale_Click(sender As System.Object, e As System.EventArgs) Handles btnExportToSale.Click
        btnExportToSale.Text = "Wait... Processing..."
        btnExportToSale.Enabled = False
        Dim sql1 As String = ""
        Dim _con As New System.Data.OleDb.OleDbConnection
        _con.ConnectionString = asConStr

        _con.Open()

        ' The series choice is saved before any check below, so it is kept even when the export is
        ' stopped.
        sql1 = "delete from parameter2 where LCASE(fieldname1)='webordseriesname'"
        Dim cmd1 As New OleDbCommand
        cmd1 = New OleDbCommand(sql1, _con)
        cmd1.ExecuteNonQuery()
        cmd1.Dispose()

        Dim an As Integer = 0
        Dim dts As String = ""
        Dim dstemp As String = ""

        If cbAn.Checked = True Then an = 1
        dts = ddlSeries.Text
        dstemp = ddlSeriesS.Text

        ' OleDb parameters are positional, so the two AddWithValue calls must stay in the order of
        ' the two ? marks.
        sql1 = "insert into parameter2(fieldname1,FieldValue1,FiledValue2,FiledUsedName)values('webordseriesname'," & an.ToString & ",?,?)"
        cmd1 = New OleDbCommand
        cmd1 = New OleDbCommand(sql1, _con)
        cmd1.Parameters.AddWithValue("?", dts)
        cmd1.Parameters.AddWithValue("?", dstemp)
        cmd1.ExecuteNonQuery()
        cmd1.Dispose()

        Dim di As String = ""
        di = "#" & Format(dtf.Value.Date, "MM/dd/yyyy") & "#"
        Dim rTemp As System.Data.DataTable
        Dim daTemp As System.Data.OleDb.OleDbDataAdapter

        ' Any sale with a later invoice date blocks the export, which keeps invoices in date
        ' order. For example, invoice date 10/03 with one sale dated 11/03 gives tot = 1 and stops
        ' here.
        sql1 = "SELECT count(*) as tot from sale where invdate>" & di
        rTemp = New System.Data.DataTable
        daTemp = New System.Data.OleDb.OleDbDataAdapter
        daTemp = New System.Data.OleDb.OleDbDataAdapter(sql1, _con)
        daTemp.Fill(rTemp)
        If rTemp.Rows.Count > 0 Then
            If rTemp.Rows(0)("tot") > 0 Then
                Dim msg As String
                msg = "You Can Not Generate/Create Sale Invoice On This Date." & vbCrLf & "There is/are " & rTemp.Rows(0)("tot").ToString & " Invoice(s) Found Made After " & Format(dtf.Value.Date, "dd/MM/yyyy") & vbCrLf & vbCrLf & "Suggestions: " & _
                    vbCrLf & "----------------------" & vbCrLf & "1. Delete Those Invoices Which Invoice Date Is Greater To " & Format(dtf.Value.Date, "dd/MM/yyyy") & vbCrLf & "2. Update Invoice Date Of Those Invoices Which Invoice Date Is Greater To " & Format(dtf.Value.Date, "dd/MM/yyyy")
                MsgBox(msg, MsgBoxStyle.Information, "Invalid Invoice Date")
                _con.Close()
                btnExportToSale.Text = "Create &Sale Invoice"
                btnExportToSale.Enabled = True
                Exit Sub
            End If
        End If
        _con.Close()

        ' These flags come from the category text in Cells(2) of the item grid as last shown, not
        ' from the database.
        Dim isTaxInvApp As Boolean = False
        Dim isBillSupApp As Boolean = False
        For i As Integer = 0 To dg1.RowCount - 1 Step 1
            If dg1.Rows(i).Cells(2).Value = "GST APPLICABLE" Then
                isTaxInvApp = True
                Exit For
            End If
        Next

        ' ZERO RATED lines set neither flag.
        For i As Integer = 0 To dg1.RowCount - 1 Step 1
            If dg1.Rows(i).Cells(2).Value = "NIL RATED" Or dg1.Rows(i).Cells(2).Value = "EXEMPTED" Then
                isBillSupApp = True
                Exit For
            End If
        Next

        Dim mes As String = ""
        If cbAn.Checked = False Then
            If isTaxInvApp = True Then
                ' The prompt appears only when a real tax invoice series exists but none is
                ' picked. Yes continues and leaves those products unconverted; No returns to the
                ' form.
                If ddlSeries.Items.Count > 1 Then
                    If ddlSeries.Text = "" Then
                        mes = "There is/are Product(s) Found Which Category Is GST APPLICABLE." & vbCrLf & "You Have Not Selected Any Series Related To TAX INVOICE." & vbCrLf & "Do You Want Not To Convert/Export Thease Product(s) Into Sale Invoice?"
                        If MsgBox(mes, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "TAX INVOICE EXPORT") = MsgBoxResult.No Then
                            ddlSeries.Focus()
                            btnExportToSale.Text = "Create &Sale Invoice"
                            btnExportToSale.Enabled = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If isBillSupApp = True Then
                If ddlSeriesS.Items.Count > 1 Then
                    If ddlSeriesS.Text = "" Then
                        mes = "There is/are Product(s) Found Which Category Is NIL RATED Or EXEMPTED." & vbCrLf & "You Have Not Selected Any Series Related To BILL OF SUPPLY." & vbCrLf & "Do You Want Not To Convert/Export Thease Product(s) Into Sale Invoice?"
                        If MsgBox(mes, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "BILL OF SUPPLY EXPORT") = MsgBoxResult.No Then
                            ddlSeriesS.Focus()
                            btnExportToSale.Text = "Create &Sale Invoice"
                            btnExportToSale.Enabled = True
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Else
            ' In one-order-one-invoice mode a single series covers all products, so it is
            ' required.
            If ddlSeries.Text = "" Then
                MsgBox("Please Select Bill Series", MsgBoxStyle.OkOnly, "Invalid Bill Series Name")
                ddlSeries.Focus()
                btnExportToSale.Text = "Create &Sale Invoice"
                btnExportToSale.Enabled = True
                Exit Sub
            End If
        End If

        asExportToSale_FactoryWise()
        btnExportToSale.Text = "Create &Sale Invoice"
        btnExportToSale.Enabled = True
    End Sub
    ''' <summary>
    ''' Converts the checked rows of the party grid. ddlExportStyle decides the grouping: index 1
    ''' (Factory Wise) uses asConvertOrderToSale_New, and any other index, including no selection,
    ''' uses the vehicle-wise call.
    ''' </summary>
    Private Sub asExportToSale_FactoryWise()
        Dim _Con As OleDb.OleDbConnection
        Dim _Con2 As OleDb.OleDbConnection

        Dim clsObj As asClsConvertOrderToSale
        Dim sOrderNo As String = ""
        Dim sOrderDate As String = ""

        For i As Integer = 0 To dgParty.Rows.Count - 1
            ' Unchecked cells hold Nothing, which is not equal to True, so only ticked rows are
            ' taken.
            If dgParty.Rows(i).Cells(3).Value = True Then
                If sOrderNo = "" Then
                    sOrderNo = dgParty.Rows(i).Cells(0).Tag
                Else
                    sOrderNo = sOrderNo & "," & dgParty.Rows(i).Cells(0).Tag
                End If
                If sOrderDate = "" Then
                    ' sOrderDate collects Cells(1), which holds order numbers in order mode. This
                    ' list, not sOrderNo, is what the conversion receives.
                    sOrderDate = dgParty.Rows(i).Cells(1).Value
                Else
                    sOrderDate = sOrderDate & "," & dgParty.Rows(i).Cells(1).Value
                End If
            End If
        Next

        ' sOrderNo and sOrderDate are filled together, so checking one of them is enough.
        If sOrderDate = "" Then
            MsgBox("No Order selected found! Please select atleast one Order.", MsgBoxStyle.Information, "Invalid Order")
            Exit Sub
        End If

        _Con = New OleDb.OleDbConnection
        _Con2 = New OleDb.OleDbConnection

        _Con.ConnectionString = asConStr
        _Con.Open()
        _Con2.ConnectionString = asConStr2
        _Con2.Open()

        clsObj = New asClsConvertOrderToSale

        Dim myinvstr As String = ""
        Dim otherinvstr As String = ""

        ' The numeric argument before _Con2 selects the series kind: -1 when one series serves
        ' every product, 1 for the tax invoice series, 2 for the bill of supply series.
        If cbAn.Checked = True Then
            If ddlExportStyle.SelectedIndex = 1 Then
                myinvstr = clsObj.asConvertOrderToSale_New(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeries.Text, -1, _Con2)
            Else
                myinvstr = clsObj.asConvertOrderToSale_New_VehicleWise_280218(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeries.Text, -1, _Con2)
            End If
            otherinvstr = myinvstr
        Else
            If ddlSeries.Text <> "" Then
                If ddlExportStyle.SelectedIndex = 1 Then
                    myinvstr = clsObj.asConvertOrderToSale_New(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeries.Text, 1, _Con2)
                Else
                    myinvstr = clsObj.asConvertOrderToSale_New_VehicleWise_280218(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeries.Text, 1, _Con2)
                End If

                If myinvstr <> "" Then
                    otherinvstr = "TAX INVOICE(S): " & myinvstr
                End If
            End If

            If ddlSeriesS.Text <> "" Then
                ' Cleared so an empty result from this second call is not mistaken for the tax
                ' invoice result.
                myinvstr = ""
                If ddlExportStyle.SelectedIndex = 1 Then
                    myinvstr = clsObj.asConvertOrderToSale_New(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeriesS.Text, 2, _Con2)
                Else
                    myinvstr = clsObj.asConvertOrderToSale_New_VehicleWise_280218(sOrderDate, _Con, dtp.Value.Date, dtf.Value.Date, ddlSeriesS.Text, 2, _Con2)
                End If

                If myinvstr <> "" Then
                    If otherinvstr = "" Then
                        otherinvstr = "BILL OF SUPPLY INVOICE(S): " & myinvstr
                    Else
                        otherinvstr = otherinvstr & vbCrLf & "BILL OF SUPPLY INVOICE(S): " & myinvstr
                    End If
                End If
            End If
        End If
        _Con.Close()
        _Con2.Close()


        ' An empty result from every call means no invoice was created.
        If otherinvstr <> "" Then
            MsgBox("Order has been converted to Sale successfully." & vbCrLf & vbCrLf & "Detail of Invoice(s) is/are as under: " & vbCrLf & otherinvstr, MsgBoxStyle.Information, "Order to Sale Invoice")
        Else
            MsgBox("Order has not been converted to Sale!", MsgBoxStyle.Information, "Order to Sale Invoice")
        End If

    End Sub

    Private Sub asExportToSale_OrderWise()
        Dim _Con As OleDb.OleDbConnection
        Dim clsObj As asClsConvertOrderToSale
        Dim sOrderNo As String = ""

        For i As Integer = 0 To dgParty.Rows.Count - 1
            If dgParty.Rows(i).Cells(3).Value = True Then
                If sOrderNo = "" Then
                    sOrderNo = dgParty.Rows(i).Cells(1).Value
                Else
                    sOrderNo = sOrderNo & "," & dgParty.Rows(i).Cells(1).Value
                End If
            End If
        Next

        If sOrderNo.Trim = "" Then
            MsgBox("No Order selected found! Please select atleast one Order.")
            Exit Sub
        End If
        _Con = New OleDb.OleDbConnection
        _Con.ConnectionString = asConStr
        _Con.Open()
        clsObj = New asClsConvertOrderToSale
        Dim otherinvstr As String = ""
        otherinvstr = clsObj.asConvertOrderToSale_PartyOrdWise(sOrderNo, _Con, dtp.Value.Date, ddlSeries.Text)
        _Con.Close()
        If otherinvstr <> "" Then
            MsgBox("Order has been converted to Sale successfully." & vbCrLf & vbCrLf & "Detail of Invoice(s) is/are as under: " & vbCrLf & otherinvstr, , "Order to Sale Invoice")
        Else
            MsgBox("Order has not been converted to Sale!", , "Order to Sale Invoice")
        End If
    End Sub
    Private Sub btnReject_Click(sender As System.Object, e As System.EventArgs) Handles btnReject.Click
        On Error Resume Next
        Me.Dispose()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Disables column sorting so rows keep the order the query returned, by order number.
    ''' </summary>
    Private Sub asLockGridOrder(dg As DataGridView)
        For i As Integer = 0 To dg.ColumnCount - 1
            dg.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Re-reads billSeries on every toggle. When checked, all series go into ddlSeries whatever
    ''' their type and the bill of supply list is hidden. When unchecked, series are split by
    ''' invoicetype as in Load.
    ''' </summary>
    Private Sub cbAn_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbAn.CheckedChanged
        Dim _Con As New OleDb.OleDbConnection
        _Con.ConnectionString = asConStr
        _Con.Open()
        Dim sql1 As String

        sql1 = "Select * from billSeries Order By invoicetype"
        Dim dtTemp As New DataTable
        Dim da As New OleDbDataAdapter
        da = New OleDbDataAdapter(sql1, _Con)
        da.Fill(dtTemp)
        _Con.Close()
        ddlSeries.Items.Clear()
        ddlSeries.Items.Add("")
        ddlSeriesS.Items.Clear()
        ddlSeriesS.Items.Add("")
        For i4 As Integer = 0 To dtTemp.Rows.Count - 1
            If cbAn.Checked = False Then
                If dtTemp.Rows(i4)("invoicetype") = 1 Then
                    ddlSeries.Items.Add(dtTemp.Rows(i4)("seriesname"))
                Else
                    ddlSeriesS.Items.Add(dtTemp.Rows(i4)("seriesname"))
                End If
            Else
                ddlSeries.Items.Add(dtTemp.Rows(i4)("seriesname"))
            End If

        Next
        If cbAn.Checked = False Then
            ddlSeriesS.Visible = True
            Label15.Visible = True
            ' Refilling the lists drops the previous selection, so the first real series is chosen
            ' again.
            If ddlSeries.Items.Count > 1 Then ddlSeries.SelectedIndex = 1
            If ddlSeriesS.Items.Count > 1 Then ddlSeriesS.SelectedIndex = 1
        Else

            If ddlSeries.Items.Count > 1 Then ddlSeries.SelectedIndex = 1
            ddlSeriesS.Visible = False
            Label15.Visible = False

        End If
    End Sub

    Private Sub dgParty_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgParty.KeyDown
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        ' The Shift check must come first because the plain F3 branch would also match Shift+F3.
        If e.KeyCode = Keys.F3 And e.Shift = True Then
            For i = 0 To dgParty.Rows.Count - 1
                dgParty.Rows(i).Cells(3).Value = False
            Next
            asPartyDetails(True)
        ElseIf e.KeyCode = Keys.F3 Then
            For j = 0 To dgParty.Rows.Count - 1
                dgParty.Rows(j).Cells(3).Value = True
            Next
            asPartyDetails(True)
        End If
    End Sub

    Private Sub dg1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellContentClick

    End Sub

    Private Sub dg1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dg1.KeyDown
        On Error Resume Next
    End Sub

    Private Sub dg1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles dg1.KeyPress
        On Error Resume Next
    End Sub

    Private Sub dtp_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtp.ValueChanged
        ' The invoice date follows the order date, and the user can still change it afterwards.
        dtf.Value = dtp.Value
    End Sub

    ''' <summary>
    ''' Refreshes the item grid after a checkbox change in the party grid. onF3 is True when F3 has
    ''' just set every row; then no row is toggled and column 3 is assumed.
    ''' </summary>
    Sub asPartyDetails(Optional onF3 As Boolean = False)
        ' A normal click only matters on the checkbox column.
        If onF3 = False AndAlso dgParty.CurrentCell.ColumnIndex <> 3 Then Exit Sub
        Dim r0 As Integer
        Dim r1 As Integer
        Dim C1 As Integer
        r1 = dgParty.CurrentCell.RowIndex
        If onF3 = False Then
            C1 = dgParty.CurrentCell.ColumnIndex
        Else
            C1 = 3
        End If
        Dim s As String = ""
        For r0 = 0 To dgParty.Rows.Count - 1
            Dim c1val As Boolean = False
            c1val = dgParty.Rows(r1).Cells(C1).EditedFormattedValue
            If c1val = True Then
                If s = "" Then
                    s = dgParty.Rows(r0).Cells(0).Tag
                Else
                    s = s & "," & dgParty.Rows(r0).Cells(0).Tag
                End If
            End If
        Next
        ' In order mode this branch does nothing, and the order-number list below does the work.
        If cbORDMode.Checked = True Then

        Else
            If onF3 = False Then
                If dgParty.CurrentCell.ColumnIndex = 3 Then
                    If dgParty.Rows(r1).Cells(3).Value = True Then
                        dgParty.Rows(r1).Cells(3).Value = False
                    Else
                        dgParty.Rows(r1).Cells(3).Value = True
                    End If
                End If
            End If

            If s <> "" Then
                asLoadOrderEntry(s)
            Else
                dg.Rows.Clear()
                dg1.Rows.Clear()
                Label5.Text = "0"
                Label8.Text = "0"
            End If
            asLockGridOrder(dg1)
        End If
        ' The grid does not toggle the checkbox itself, so the current row is flipped here before
        ' the checked rows are collected.
        If onF3 = False Then
            If dgParty.Rows(r1).Cells(3).Value = True Then
                dgParty.Rows(r1).Cells(3).Value = False
            Else
                dgParty.Rows(r1).Cells(3).Value = True
            End If
        End If

        Dim st As String = ""
        For r0 = 0 To dgParty.Rows.Count - 1
            If dgParty.Rows(r0).Cells(3).Value = True Then
                If st = "" Then
                    ' Cells(1) holds the order number in order mode, so st becomes an IN list of
                    ' order numbers.
                    st = dgParty.Rows(r0).Cells(1).Value
                Else
                    st = st & "," & dgParty.Rows(r0).Cells(1).Value
                End If
            End If
        Next
        If st <> "" Then
            asLoadOrderEntryDetail_OrderWise(st)
        Else
            dg.Rows.Clear()
            dg1.Rows.Clear()
            Label5.Text = "0"
            Label8.Text = "0"
        End If
        ' Set after the load or clear so the count matches the grid.
        Label8.Text = dg1.Rows.Count.ToString
        asLockGridOrder(dg1)
    End Sub
End Class
