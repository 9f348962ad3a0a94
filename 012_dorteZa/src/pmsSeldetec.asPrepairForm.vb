Imports System.Data.OleDb
Imports belteRel.sysCommonClassNet4
Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Dim asCon As New System.Data.OleDb.OleDbConnection
    Private MouseX As Integer
    Private MouseY As Integer

    Friend WithEvents cmsFactory As ContextMenuStrip
    Friend WithEvents cmsVehicle As System.Windows.Forms.ContextMenuStrip
    Public WithEvents lblConnectionString As Label
    Friend WithEvents lblMsg As Label
    Friend WithEvents Panel9 As Panel
    Friend WithEvents cbOrdType As CheckBox

    Private Sub asPrepairForm()
        On Error Resume Next
        Dim myCon As OleDbConnection
        Dim mysql As String = ""
        btnMakeOrder.Enabled = True
        Dim daWBOrder As New OleDbDataAdapter
        myCon = New OleDbConnection
        myCon.ConnectionString = asConStr
        myCon.Open()
        mysql = "Select * from weborder where fordate=?"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        ' OLE DB parameters are positional: the name is ignored and the value binds to the ?.
        ' Taking .Date drops the picker's time so equality with fordate can match.
        daWBOrder.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        dtWBOrder.Dispose()
        dtWBOrder.Clear()
        dtWBOrder = New DataTable
        daWBOrder.Fill(dtWBOrder)
        daWBOrder.Dispose()

        mysql = "Select weborder.pcode,weborder.fordate,weborderdetail.* from weborderdetail inner join weborder on weborderdetail.custordid=weborder.custordid  where weborder.fordate=?"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        dtWBOrderDetail.Dispose()
        dtWBOrderDetail.Clear()
        dtWBOrderDetail = New DataTable
        daWBOrder.Fill(dtWBOrderDetail)
        daWBOrder.Dispose()

        dtParty.Dispose()
        dtParty.Clear()

        mysql = "SELECT distinct party.pcode, party.pname,party.printname, party.billingon  FROM weborder INNER JOIN party ON weborder.pcode = party.pcode where weborder.fordate=? order by party.pname"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        daWBOrder.Fill(dtParty)
        daWBOrder.Dispose()
        lblTotalParty.Text = "Total Parties: " & dtParty.Rows.Count

        dtP.Dispose()
        dtP.Clear()
        mysql = "Select * from PRODUCT order by pname"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtP)
        daWBOrder.Dispose()

        dtPRate.Dispose()
        dtPRate.Clear()

        mysql = "Select * from PartyDetailRate"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtPRate)
        daWBOrder.Dispose()

        ' Fill appends, so each reload clears these tables first to avoid duplicate rows.
        dtF.Clear()
        mysql = "Select * from factoryMaster"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtF)
        daWBOrder.Dispose()


        dtFV.Clear()
        mysql = "Select * from factoryvehicledetail "
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtFV)
        daWBOrder.Dispose()

        dtFP.Clear()
        mysql = "Select * from FactoryProductDetails"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtFP)
        daWBOrder.Dispose()

        dtV.Clear()
        mysql = "Select * from vehiclemaster"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtV)
        daWBOrder.Dispose()

        dtVParty.Clear()
        mysql = "Select * from VehiclePartyDetails"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.Fill(dtVParty)
        daWBOrder.Dispose()

        Dim dt As New DataTable

        Dim dgvCol As New DataGridViewColumn
        ' Removing from the end keeps the lower indices valid while deleting; ColumnCount below
        ' then rebuilds the rest.
        For n As Integer = dg.Columns.Count - 1 To 2 Step -1
            dg.Columns.RemoveAt(n)
        Next
        dg.Rows.Clear()
        ' Three fixed columns (name, code, total), as the refresh, the saved view, the totals, the
        ' save and Make Order read them, then one triple per party: quantity at 3+3m, FACTORY at
        ' 4+3m and VEHICLE at 5+3m. For 4 parties that is 3 + 12 = 15 columns.
        dg.ColumnCount = 3 + (dtParty.Rows.Count * 3)
        Dim asTot() As String
        ReDim asTot(dtParty.Rows.Count)

        dg.Columns(0).HeaderText = "PRODUCT NAME"
        dg.Columns(1).HeaderText = "CODE"
        dg.Columns(2).HeaderText = "TOTAL"
        dg.Columns(0).ReadOnly = True
        dg.Columns(1).ReadOnly = True
        dg.Columns(2).ReadOnly = True
        dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

        Dim k As Integer = 3
        Dim i As Integer = 1
        Dim asPFull As Integer
        Dim asColor As System.Drawing.Color

        For m As Integer = 0 To dtParty.Rows.Count - 1
            Dim mystr As String = ""
            asPFull = 0
            ' The print name is shown when it is not blank, unless the full-name box asks for
            ' pname.
            If cbPartyFullName.Checked = False Then
                If IsDBNull(dtParty.Rows(m)("printname")) Then
                    mystr = dtParty.Rows(m)("PNAME")
                Else
                    If dtParty.Rows(m)("printname").ToString.Trim = "" Then
                        mystr = dtParty.Rows(m)("PNAME")
                    Else
                        asPFull = 1
                        mystr = dtParty.Rows(m)("printname")
                    End If
                End If
            Else
                mystr = dtParty.Rows(m)("PNAME")
            End If
            dg.Columns(k).HeaderText = mystr
            ' The quantity column's Name carries the party code so later loops can recover it with
            ' Val. The FACTORY and VEHICLE columns are named from their index instead.
            dg.Columns(k).Name = dtParty.Rows(m)("PCODE")


            Dim fontBold As Font = New Font("Arial", 9, FontStyle.Bold)
            dg.Columns(k).HeaderCell.Style.Font = fontBold
            dg.Columns(k).HeaderCell.Style.ForeColor = Color.Blue
            dg.Columns(k).HeaderCell.Style.WrapMode = DataGridViewTriState.True
            dg.Columns(k).Width = 60
            dg.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight

            asColor = Nothing
            asColor = Color.Linen
            If i <> 0 Then
                dg.Columns(k).HeaderCell.Style.BackColor = asColor
                dg.Columns(k).DefaultCellStyle.BackColor = asColor
            End If

            k += 1
            dg.Columns(k).HeaderText = "FACTORY"
            dg.Columns(k).Name = k.ToString & "_FACTORY"

            dg.Columns(k).ReadOnly = True

            If i <> 0 Then
                dg.Columns(k).HeaderCell.Style.BackColor = asColor
                dg.Columns(k).DefaultCellStyle.BackColor = asColor
            End If

            k += 1
            dg.Columns(k).HeaderText = "VEHICLE"
            dg.Columns(k).Name = k.ToString & "_VEHICLE"

            dg.Columns(k).ReadOnly = True

            If i <> 0 Then
                dg.Columns(k).HeaderCell.Style.BackColor = asColor
                dg.Columns(k).DefaultCellStyle.BackColor = asColor
            End If

            ' Toggling i shades every other party's triple in Linen, starting with the first
            ' party.
            If i = 0 Then i = 1 Else i = 0

            k += 1
        Next

        dg.Columns(0).Width = 200
        dg.Columns(1).Width = 75
        dg.Columns(2).Width = 75

        Dim dtProd As New DataTable
        ' Only products ordered on the chosen day become grid rows, in name order.
        mysql = "SELECT DISTINCT product.pno1, product.pname, product.productprintname,product.groupname  FROM (weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid)  INNER JOIN product ON weborderdetail.pno1 = product.pno1  where weborder.fordate =? ORDER BY product.pname"
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        daWBOrder.Fill(dtProd)
        lblTotalProducts.Text = "Total Products: " & dtProd.Rows.Count
        'Get Order Data
        mysql = "SELECT product.pno1, product.pname,product.productprintname, Sum(weborderdetail.qty) AS totQty, party.pcode, party.pname AS PartyName,party.printname, weborder.sno, product.groupname FROM ((weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid) INNER JOIN product ON weborderdetail.pno1 = product.pno1)  LEFT JOIN party ON weborder.pcode = party.pcode  WHERE(((weborder.pcode) > 0) And ((weborder.fordate) = ?))  GROUP BY product.pno1, product.pname, party.pcode, party.pname, weborder.sno,party.printname,product.productprintname, product.groupname  ORDER BY product.pname, party.pname"
        ' Rows are grouped by product, party and weborder.sno, so one product can have several
        ' rows for the same party. The pcode > 0 condition drops orders with no party.
        Dim dtproduct As New DataTable
        daWBOrder = New OleDbDataAdapter(mysql, myCon)
        daWBOrder.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        daWBOrder.Fill(dtproduct)

        Dim prevpr As String = ""
        Dim prPname As String
        Dim pno1 As Long
        Dim dv As DataView
        Dim KOL As Integer
        Dim qtnity As Double

        For V As Integer = 0 To dtProd.Rows.Count - 1
            pno1 = 0
            pno1 = dtProd.Rows(V)("pno1")
            dv = New DataView
            dv.RowFilter = ""
            dv = dtproduct.DefaultView
            dv.RowFilter = "PNO1=" & pno1.ToString
            KOL = 0
            If dv.Count > 0 Then
                If dg.Rows.Count = 0 OrElse Val(dg.Rows(dg.Rows.Count - 1).Cells(1).Value) <> pno1 Then
                    dg.Rows.Add()
                    KOL = dg.Rows.Count - 1
                    If cbProductFullName.Checked = False Then
                        prPname = ""
                        If IsDBNull(dv(0)("productprintname")) = False Then
                            prPname = Mid(dv(0)("productprintname").ToString(), 1, 100)
                        End If
                        ' Print names of two characters or fewer fall back to pname; "AB", for
                        ' example, shows the product's pname. Longer ones are cut to 100
                        ' characters.
                        If prPname.Length <= 2 Or prPname = "" Then
                            prevpr = dv(0)("pname")
                        Else
                            prevpr = prPname
                        End If
                    Else
                        prevpr = dv(0)("pname")
                    End If
                    dg.Rows(KOL).Cells(0).Value = prevpr
                    dg.Rows(KOL).Cells(1).Value = pno1
                    dg.Rows(KOL).Cells(2).Value = "0"
                End If
                qtnity = 0.0
                ' qtnity adds every matching row's totQty for this product across all parties and
                ' becomes the row total.
                For I1 As Integer = 0 To dv.Count - 1
                    For I2 As Integer = 3 To dg.Columns.Count - 1 Step 3
                        If dg.Columns(I2).HeaderText.Contains("VEHICLE") = False Or dg.Columns(I2).HeaderText.Contains("FACTORY") = False Then
                            Dim mypcode1 As Long = 0
                            Dim mybilltoPcode1 As Long = 0
                            mypcode1 = Val(dv(I1)("pcode"))
                            mybilltoPcode1 = Val(dg.Columns(I2).Name)
                            If mypcode1 = mybilltoPcode1 Then
                                qtnity = qtnity + dv(I1)("totQty")
                                ' I2 + 1 is this party's FACTORY column, filled for each cell that
                                ' has a quantity.
                                dg.Rows(KOL).Cells(I2).Value = dv(I1)("totQty")
                                'Check Factory and Assign
                                asGetFacotryAccordingToProduct(pno1, mybilltoPcode1, I2 + 1, KOL)
                            End If
                        End If
                    Next
                Next
                If qtnity > 0 Then
                    dg.Rows(KOL).Cells(2).Value = qtnity.ToString
                    'grand Total Calculation
                    asTot(0) = Val(asTot(0)) + qtnity
                End If
            End If
        Next
        'Order Summary
        If dg.Rows.Count > 0 Then
            ' The first added row stays blank as a separator; the second, at the last index, holds
            ' the totals.
            dg.Rows.Add()
            dg.Rows.Add()
            Dim pv As Integer = 0
            pv = dg.Rows.Count - 1
            dg.Rows(pv).Cells(0).Value = "TOTAL"
            dg.Rows(pv).Cells(2).Value = asTot(0)
            For m As Integer = 3 To dg.ColumnCount - 1 Step 3

                Dim gstpcode As Long
                gstpcode = Val(dg.Columns(m).Name)
                Dim tdv As DataView

                tdv = New DataView
                tdv.RowFilter = ""
                tdv = dtproduct.DefaultView
                tdv.RowFilter = "pcode=" & gstpcode

                If tdv.Count > 0 Then
                    Dim tot As Double = 0
                    ' Compute sums totQty for one party over the day's order rows. A party code
                    ' with no rows leaves its cell empty.
                    tot = tdv.ToTable.Compute("sum(totQty) ", "pcode=" & gstpcode)
                    dg.Rows(pv).Cells(m).Value = tot.ToString
                End If
            Next
            ' Freezing column 2 also freezes every column to its left, so the product details stay
            ' visible while scrolling across parties.
            dg.Columns(2).Frozen = True

            ' This runs only when at least one product row was built.
            asCheckOrderInStatus()

        End If
        myCon.Dispose()

    End Sub
    Private Sub asCheckOrderInStatus()
        Dim mysql As String
        Dim daWBOrder As New OleDbDataAdapter
        mysql = "Select * from orderin where [date]=?"
        Dim dt As New DataTable
        daWBOrder = New OleDbDataAdapter(mysql, asCon)
        daWBOrder.SelectCommand.Parameters.Add("@date", OleDbType.Date).Value = dtPick.Value.Date
        daWBOrder.Fill(dt)
        ' Any orderin row for the date disables making the order. btnMakeOrder is re-enabled at
        ' the start of each reload, so every date is checked afresh.
        If dt.Rows.Count > 0 Then
            btnMakeOrder.Enabled = False
            If lblMsg.Text <> "" Then
                lblMsg.Text = lblMsg.Text & vbCrLf & "This order has converted to Order In."
            Else
                lblMsg.Text = "This order has converted to Order In."
            End If
        End If
    End Sub


    Private Sub dg_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dg.CellMouseClick
        On Error Resume Next
        Dim rowStart As Integer = 0
        ' With cbOrdType checked, the first grid row gets no menus.
        If cbOrdType.Checked = True Then rowStart = 1

        If e.RowIndex >= rowStart Then
            If e.Button = MouseButtons.Right Then
                ' Rows.Count - 2 keeps the menus off the blank spacer row and the TOTAL row
                ' appended at the end of asPrepairForm. The column index must exceed 3, so the
                ' fixed columns never get a menu.
                If e.ColumnIndex > 3 And e.RowIndex < (dg.Rows.Count - 2) Then
                    dg.ClearSelection()
                    dg.CurrentCell = dg(e.ColumnIndex, e.RowIndex)
                    dg(e.ColumnIndex, e.RowIndex).Selected = True

                    ' Assignment columns are recognised only by header text, so a party whose
                    ' displayed name is exactly FACTORY or VEHICLE would also get these menus.
                    If dg.Columns(e.ColumnIndex).HeaderText = "VEHICLE" Then

                        asGetVehicleList()
                        ' MouseX and MouseY are set in dg_MouseDown, which fires before
                        ' CellMouseClick, so they hold the grid client coordinates of this click.
                        cmsVehicle.Show(dg, New Point(MouseX, MouseY))

                    ElseIf dg.Columns(e.ColumnIndex).HeaderText = "FACTORY" Then
                        asGetFatoryList()
                        cmsFactory.Show(dg, New Point(MouseX, MouseY))
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub pmsSeldetec_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' asCon is the form-level connection used by asCheckOrderInStatus; it is closed here if
        ' still open.
        If asCon.State = ConnectionState.Open Then asCon.Close()
    End Sub
    Private Sub pmsSeldetec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mymessage As String = ""
        ' The connection string arrives in this label's text and is cleared straight away so it is
        ' not shown on the form.
        asConStr = lblConnectionString.Text
        lblConnectionString.Text = ""
        Panel9.Visible = False
        asCheckFactoryChecking(1)
    End Sub
    Private Sub asGetVehicleList()
        On Error Resume Next
        cmsVehicle.Items.Clear()
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim mysno As Long
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        mysno = 0
        ' The factory column sits just left of its vehicle column, so its Tag (a factory sno, or
        ' "0" after CLEAR FACTORY) chooses the vehicles. An untagged cell gives Val of Nothing,
        ' which is 0.
        mysno = Val(dg.Rows(myrow).Cells(mycol - 1).Tag)
        Dim dv As DataView
        dv = New DataView
        dv.RowFilter = ""
        dv = dtFV.DefaultView
        dv.RowFilter = "sno=" & mysno.ToString
        Dim dtUseVehicle As New DataTable

        ' When no vehicles are linked to that factory, every vehicle in vehiclemaster is offered
        ' instead.
        If dv.Count > 0 Then
            dtUseVehicle.Clear()
            dtUseVehicle = dv.ToTable
        Else
            dtUseVehicle = dtV
        End If

        Dim mnuItem As ToolStripMenuItem
        For i As Integer = 0 To dtUseVehicle.Rows.Count - 1
            mnuItem = New ToolStripMenuItem
            ' CLEAR VEHICLE and its separator are added inside the loop, so an empty list shows no
            ' clear entry.
            If i = 0 Then
                mnuItem.Text = "CLEAR VEHICLE"
                ' Tag "0" makes the cleared cell's Tag read back as code 0.
                mnuItem.Tag = "0"
                cmsVehicle.Items.Add(mnuItem)
                cmsVehicle.Cursor = Cursors.Hand
                Dim sep As New ToolStripSeparator
                cmsVehicle.Items.Add(sep)
            End If
            mnuItem = New ToolStripMenuItem
            mnuItem.Text = dtUseVehicle.Rows(i)("vehiclename")
            mnuItem.Tag = dtUseVehicle.Rows(i)("vehicleno")
            mnuItem.Name = "MNUVEH_" & dtUseVehicle.Rows(i)("vehicleno")
            mnuItem.Image = My.Resources.vehicle

            Dim mymnu() As ToolStripItem
            ' Items are named by vehicle number, so a vehicle listed more than once for the
            ' factory appears only once.
            mymnu = cmsVehicle.Items.Find("MNUVEH_" & dtUseVehicle.Rows(i)("vehicleno").ToString, True)
            If mymnu.Length = 0 Then
                cmsVehicle.Items.Add(mnuItem)
                cmsVehicle.Cursor = Cursors.Hand
            End If
        Next

        ' The full list is offered as a submenu only when the shown list differs in size from
        ' vehiclemaster.
        If dtUseVehicle.Rows.Count <> dtV.Rows.Count Then
            Dim new_mnuItem As New ToolStripMenuItem
            new_mnuItem.Text = "View All Vehicle"
            new_mnuItem.Name = "tsmiAll"

            Dim dropDownItem As ToolStripMenuItem = New ToolStripMenuItem
            For i As Integer = 0 To dtV.Rows.Count - 1
                dropDownItem = New ToolStripMenuItem
                dropDownItem.Text = dtV.Rows(i)("vehiclename")
                dropDownItem.Tag = dtV.Rows(i)("sno")
                dropDownItem.Name = "MNUVEH_" & i.ToString & "_" & dtV.Rows(i)("vehicleno")
                dropDownItem.Image = My.Resources.vehicle
                Dim mylmnu() As ToolStripItem
                mylmnu = cmsVehicle.Items.Find("MNUVEH_" & i.ToString & "_" & dtV.Rows(i)("vehicleno").ToString, True)

                ' Submenu clicks are not raised through cmsVehicle.ItemClicked, which covers only
                ' the strip's own top-level items, so each drop-down item is wired to mnuClick
                ' directly.
                RemoveHandler dropDownItem.Click, AddressOf mnuClick
                AddHandler dropDownItem.Click, AddressOf mnuClick
                If mylmnu.Length = 0 Then
                    new_mnuItem.DropDownItems.Add(dropDownItem)
                    cmsVehicle.Cursor = Cursors.Hand
                End If
            Next
            cmsVehicle.Items.Add(new_mnuItem)
        End If

        If asCon.State = ConnectionState.Open Then asCon.Close()
    End Sub
    Private Sub asGetFatoryList()
        On Error Resume Next
        Dim mnuItem As ToolStripMenuItem
        cmsFactory.Items.Clear()
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim mysno As Long
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        mysno = 0

        ' Every factory is offered, whatever the product. CLEAR FACTORY and its separator come
        ' first, and only when at least one factory exists.
        For i As Integer = 0 To dtF.Rows.Count - 1
            mnuItem = New ToolStripMenuItem
            If i = 0 Then
                mnuItem.Text = "CLEAR FACTORY"
                mnuItem.Tag = "0"
                cmsFactory.Items.Add(mnuItem)
                cmsFactory.Cursor = Cursors.Hand
                Dim sep As New ToolStripSeparator
                cmsFactory.Items.Add(sep)
            End If
            mnuItem = New ToolStripMenuItem
            mnuItem.Text = dtF.Rows(i)("SNAME")
            mnuItem.Tag = dtF.Rows(i)("SNO")
            mnuItem.Image = My.Resources.location
            cmsFactory.Items.Add(mnuItem)
            cmsFactory.Cursor = Cursors.Hand

        Next
    End Sub
    Private Sub MNUItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        If dg.Columns(mycol).HeaderText = "VEHICLE" Then
            dg(mycol, myrow).Value = e.ClickedItem.Text
            dg(mycol, myrow).Tag = e.ClickedItem.Tag
            dg(mycol, myrow).Style.BackColor = Color.Wheat

        End If
    End Sub
    Private Sub mnuClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        If dg.Columns(mycol).HeaderText = "VEHICLE" Then
            dg(mycol, myrow).Value = sender.TEXT
            dg(mycol, myrow).Tag = sender.Tag
            dg(mycol, myrow).Style.BackColor = Color.Wheat
        End If
    End Sub
    Private Sub cmsVehicle_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsVehicle.ItemClicked
        On Error Resume Next
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        If dg.Columns(mycol).HeaderText = "VEHICLE" Then
            ' Clicking the View All Vehicle parent itself assigns nothing; only its drop-down
            ' entries do.
            If e.ClickedItem.Text = "CLEAR VEHICLE" Then
                dg(mycol, myrow).Value = ""
                dg(mycol, myrow).Tag = e.ClickedItem.Tag
                dg(mycol, myrow).Style.BackColor = Color.Wheat
            ElseIf e.ClickedItem.Name = "tsmiAll" Then

            Else
                dg(mycol, myrow).Value = e.ClickedItem.Text
                dg(mycol, myrow).Tag = e.ClickedItem.Tag
                ' Wheat marks a cell that was assigned from the menu.
                dg(mycol, myrow).Style.BackColor = Color.Wheat
            End If
        End If
    End Sub
    Private Sub dg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dg.MouseDown
        On Error Resume Next
        MouseX = e.X
        MouseY = e.Y
    End Sub
    Private Sub cmsFactory_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsFactory.ItemClicked
        On Error Resume Next
        Dim mycol As Integer = dg.CurrentCell.ColumnIndex
        Dim myrow As Integer = dg.CurrentCell.RowIndex
        If dg.Columns(mycol).HeaderText = "FACTORY" Then
            If e.ClickedItem.Text = "CLEAR FACTORY" Then
                dg(mycol, myrow).Value = ""
                dg(mycol, myrow).Tag = e.ClickedItem.Tag
                dg(mycol, myrow).Style.BackColor = Color.Wheat
            Else
                dg(mycol, myrow).Value = e.ClickedItem.Text
                dg(mycol, myrow).Tag = e.ClickedItem.Tag
                dg(mycol, myrow).Style.BackColor = Color.Wheat
            End If


        End If

    End Sub
    Private Sub dg_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dg.EditingControlShowing
        On Error Resume Next
        Dim dataGridViewTextBox As TextBox = CType(e.Control, TextBox)
        Dim row As Integer = dg.CurrentCell.RowIndex
        Dim col As Integer = dg.CurrentCell.ColumnIndex
        If col > 3 Then
            If (dg.Columns(col).HeaderText = "FACTORY") = False Or (dg.Columns(col).HeaderText = "VEHICLE") = False Then
                ' The editing TextBox is reused between edits, so each handler is removed before
                ' it is added to keep it attached once.
                RemoveHandler dataGridViewTextBox.KeyPress, AddressOf txtEditCell_KeyPress
                AddHandler dataGridViewTextBox.KeyPress, AddressOf txtEditCell_KeyPress

                RemoveHandler dataGridViewTextBox.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown
                AddHandler dataGridViewTextBox.PreviewKeyDown, AddressOf txtBox_PreviewKeyDown

            End If
        End If
    End Sub
    Private Sub txtEditCell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            dg.CurrentCell.Value = dg.EditingControl.Text
            dg.EditingControl.Visible = False
            dg.CurrentCell.Style.BackColor = Color.Wheat
        End If
    End Sub

    Private Sub txtEditCell_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        On Error Resume Next
        Dim KCode As Integer = Asc(e.KeyChar)
        'Accept Back Key
        If Asc(e.KeyChar) = Keys.Back Then
            Exit Sub
        End If



        ' Setting Handled drops any key that pmsCheckDoubleValue rejects.
        If pmsCheckDoubleValue(Sender, e) = False Then
            e.Handled = True
        End If

    End Sub
End Class
