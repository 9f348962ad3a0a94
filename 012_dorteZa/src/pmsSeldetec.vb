Imports System.Data.OleDb

Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Dim dtF, dtFV, dtFP, dtV, dtVParty, dtP, dtPRate As New DataTable
    Dim asConStr As String
    Dim dtWBOrder, dtWBOrderDetail As New DataTable
    Dim dtParty As New DataTable

    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents dtPick As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnMakeOrder As System.Windows.Forms.Button
    Friend WithEvents cbPartyFullName As System.Windows.Forms.CheckBox
    Friend WithEvents cbProductFullName As System.Windows.Forms.CheckBox
    Friend WithEvents cbMode As System.Windows.Forms.CheckBox
    Friend WithEvents lblTotalParty As System.Windows.Forms.Label
    Friend WithEvents lblTotalProducts As System.Windows.Forms.Label

#Region "WEB ORDER METHODS"
#Region "WEB ORDER WISE SHOWING FUNCTIONS"
    ''' <summary>
    ''' Puts checkboxes in row 0. The one in column 0 toggles all orders, and each order's qty
    ''' column gets one to include or exclude that order. Row 0 must exist and the column count must
    ''' be 3 plus a multiple of 3.
    ''' </summary>
    Private Sub asAddCheckBox()
        Dim c As New DataGridViewCheckBoxCell
        c.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        c.Value = True
        c.Style.BackColor = Color.White
        c.ToolTipText = "Check True To Check All Orders And Check False To Un-Check All Orders."
        dg(0, 0) = c
        Dim asCounter As Integer = 0
        ' i + 1 and i + 2 always exist, because each order has exactly three columns.
        For i As Integer = 3 To dg.ColumnCount - 1 Step 3
            c = New DataGridViewCheckBoxCell
            c.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            c.Value = True
            c.Style.BackColor = Color.White
            c.ToolTipText = "Check True To Include Current Order And Check False To Exclude Current Order."
            dg(i, 0) = c
            dg(i + 1, 0).Style.BackColor = Color.White
            dg(i + 2, 0).Style.BackColor = Color.White
        Next
    End Sub
    ''' <summary>
    ''' Reloads everything for the picked date and rebuilds the grid: one row per product, one
    ''' column group per unprocessed order, then a TOTAL row.
    ''' </summary>
    Private Sub asPrepairForm_PartyWebOrderWise()
        Dim cm As OleDbConnection
        Dim da As OleDbDataAdapter
        Dim sqlQuery As String = ""
        btnMakeOrder.Enabled = True
        da = New OleDbDataAdapter
        cm = New OleDbConnection
        cm.ConnectionString = asConStr
        cm.Open()
        Try
        ' Jet date literals use # delimiters and month-first order, whatever the machine locale
        ' is. This query does not filter on OrderInNo, so dtWBOrder holds every order for the
        ' date.
        sqlQuery = "Select * from weborder where fordate=#" & Format(dtPick.Value.Date, "MM/dd/yyyy") & "#"

        da = New OleDbDataAdapter(sqlQuery, cm)
        dtWBOrder.Dispose()
        dtWBOrder.Clear()
        dtWBOrder = New DataTable
        da.Fill(dtWBOrder)
        da.Dispose()

        ' Only unprocessed orders are loaded, meaning OrderInNo is 0 or null. The same filter is
        ' repeated in the later queries.
        sqlQuery = "Select weborder.pcode,weborder.fordate,weborderdetail.* from weborderdetail inner join weborder on weborderdetail.custordid=weborder.custordid  where weborder.fordate=#" & Format(dtPick.Value.Date, "MM/dd/yyyy") & "# and (weborder.OrderInNo=0 or weborder.orderinno is null)"
        da = New OleDbDataAdapter(sqlQuery, cm)
        dtWBOrderDetail.Dispose()
        dtWBOrderDetail.Clear()
        dtWBOrderDetail = New DataTable
        da.Fill(dtWBOrderDetail)
        da.Dispose()
        dtParty.Dispose()
        dtParty.Clear()
        ' Gives one row per order, not per party, because custordid is selected. The sort by party
        ' name and then counter sets the left-to-right order of the column groups.
        sqlQuery = " SELECT distinct party.pcode, party.pname,party.printname, party.billingon, weborder.custordid, " & _
        " WebOrder.WebOrderCounter AS ORDCOUNTERNO, WebOrderCount.SNAME AS ORDCOUNTER, weborder.ordershift " & _
        "FROM (weborder " & _
        " INNER JOIN party ON weborder.pcode = party.pcode) " & _
        " LEFT JOIN webordercount ON WEBORDER.WebOrderCounter=webordercount.SNO " & _
        " where weborder.fordate=#" & Format(dtPick.Value.Date, "MM/dd/yyyy") & "# " & _
        " and (weborder.OrderInNo=0 or weborder.orderinno is null)" & _
        " order by party.pname, WebOrder.WebOrderCounter"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtParty)
        da.Dispose()
        ' This counts dtParty rows, so a party with several orders counts once per order.
        lblTotalParty.Text = "Total Parties: " & dtParty.Rows.Count
        dtP.Dispose()
        dtP.Clear()
        sqlQuery = "Select * from PRODUCT order by pname"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtP)
        da.Dispose()

        dtPRate.Dispose()
        dtPRate.Clear()
        sqlQuery = "Select * from PartyDetailRate"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtPRate)
        da.Dispose()

        'get factory information
        dtF.Clear()
        sqlQuery = "Select * from factoryMaster"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtF)
        da.Dispose()

        dtFV.Clear()
        sqlQuery = "Select * from factoryvehicledetail "
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtFV)
        da.Dispose()

        dtFP.Clear()
        sqlQuery = "Select * from FactoryProductDetails"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtFP)
        da.Dispose()
        'get vehicle information
        dtV.Clear()
        sqlQuery = "Select * from vehiclemaster"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtV)
        da.Dispose()
        'get vehicle-party information
        dtVParty.Clear()
        sqlQuery = "Select * from VehiclePartyDetails"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtVParty)
        da.Dispose()

        Dim c As DataGridViewColumn
        Dim dt As New DataTable
        c = New DataGridViewColumn
        ' Columns are removed from the end so the remaining indexes stay valid. Columns 0 and 1
        ' are kept.
        For i As Integer = dg.Columns.Count - 1 To 2 Step -1
            dg.Columns.RemoveAt(i)
        Next
        dg.Rows.Clear()
        ' Three fixed columns, then three per order (qty, FACTORY, VEHICLE). For example, 4 orders
        ' give 3 + 4*3 = 15 columns. Later loops step by 3 from column 3 and rely on this.
        dg.ColumnCount = 3 + dtParty.Rows.Count * 3
        ' Only element 0 is used, as the running grand total across all orders. It is stored as a
        ' string and read back with Val.
        Dim asTotalQty(dtParty.Rows.Count) As String
        dg.Columns(0).HeaderText = "PRODUCT NAME"
        dg.Columns(1).HeaderText = "CODE"
        dg.Columns(2).HeaderText = "TOTAL"
        dg.Columns(0).ReadOnly = True
        dg.Columns(1).ReadOnly = True
        dg.Columns(2).ReadOnly = True
        dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
        Dim sCounter As Integer = 3
        Dim toggole As Integer = 1
        For i As Integer = 0 To dtParty.Rows.Count - 1
            Dim asPName As String = ""
            Dim asCntChar As Integer = 0
            Dim asUnderLine As String = ""
            Dim asShift As Integer = 0
            Dim rsCounterInt As Integer = 1
            Dim relCounterDefault As String = "ORD-1"
            Dim defaultCounter As Boolean = True
            Dim orderShift As String = "MORNING"
            asUnderLine = StrDup(dtParty.Rows(i)("pname").ToString.Length, "-")
            If IsDBNull(dtParty.Rows(i)("ordershift")) Then
            Else
                asShift = dtParty.Rows(i)("ordershift")
            End If
            ' An ordershift of 0 or null means MORNING, and any other value means EVENING.
            If asShift = 0 Then
                'bydefault morning shift
            Else
                orderShift = "EVENING" 'if user select ordershift 1 then it will be evening shift so we are changing here
            End If

            ' Without a counter name the header shows "ORD-1" and no shift label. The shift is
            ' shown only when a counter exists.
            If IsDBNull(dtParty.Rows(i)("ORDCOUNTER")) Then
            Else
                relCounterDefault = dtParty.Rows(i)("ORDCOUNTER")
                defaultCounter = False ' the counter had a value
            End If
            If cbPartyFullName.Checked = False Then
                If IsDBNull(dtParty.Rows(i)("printname")) Then
                    asPName = dtParty.Rows(i)("PNAME") & vbCrLf & asUnderLine & vbCrLf & relCounterDefault & IIf(defaultCounter = False, " [" & orderShift & "]", "")
                ElseIf dtParty.Rows(i)("printname").ToString.Trim = "" Then
                    asPName = dtParty.Rows(i)("PNAME") & vbCrLf & asUnderLine & vbCrLf & relCounterDefault & IIf(defaultCounter = False, " [" & orderShift & "]", "")
                Else
                    asCntChar = 1
                    ' The underline is rebuilt so its length matches the print name instead of the
                    ' full name.
                    asUnderLine = StrDup(dtParty.Rows(i)("PRINTNAME").ToString.Length, "-")
                    asPName = dtParty.Rows(i)("printname") & vbCrLf & asUnderLine & vbCrLf & relCounterDefault & IIf(defaultCounter = False, " [" & orderShift & "]", "")
                End If
            Else
                asPName = dtParty.Rows(i)("PNAME") & vbCrLf & asUnderLine & vbCrLf & relCounterDefault & IIf(defaultCounter = False, " [" & orderShift & "]", "")
            End If

            dg.Columns(sCounter).HeaderText = asPName
            ' The qty column name packs PCODE, CUSTORDID, a counter and the shift, separated by
            ' "|PMS|". Other code splits it, so astr(0) is the party code and astr(1) the order
            ' id. For example "12|PMS|345|PMS|1|PMS|0" splits into "12" and "345".
            dg.Columns(sCounter).Name = dtParty.Rows(i)("PCODE") & "|PMS|" & dtParty.Rows(i)("CUSTORDID") & "|PMS|" & rsCounterInt.ToString & "|PMS|" & asShift
            Dim asFont As New Font("Courier New", 10, FontStyle.Bold)
            dg.Columns(sCounter).HeaderCell.Style.Font = asFont
            dg.Columns(sCounter).HeaderCell.Style.ForeColor = Color.Blue
            dg.Columns(sCounter).HeaderCell.Style.WrapMode = DataGridViewTriState.True
            If cbMode.CheckState = CheckState.Unchecked Then
                dg.Columns(sCounter).Width = 60
            End If
            dg.Columns(sCounter).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            dg.Columns(sCounter).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            Dim asColor As New Color
            asColor = Color.Linen
            ' toggole flips after each order, so every other three-column group is tinted Linen,
            ' starting with the first.
            If toggole <> 0 Then
                dg.Columns(sCounter).HeaderCell.Style.BackColor = asColor
                dg.Columns(sCounter).DefaultCellStyle.BackColor = asColor
            End If

            sCounter = sCounter + 1
            dg.Columns(sCounter).HeaderText = "FACTORY"
            dg.Columns(sCounter).Name = sCounter.ToString & "_FACTORY"
            dg.Columns(sCounter).ReadOnly = True
            If toggole <> 0 Then
                dg.Columns(sCounter).HeaderCell.Style.BackColor = asColor
                dg.Columns(sCounter).DefaultCellStyle.BackColor = asColor
            End If
            sCounter = sCounter + 1
            dg.Columns(sCounter).HeaderText = "VEHICLE"
            dg.Columns(sCounter).Name = sCounter.ToString & "_VEHICLE"
            dg.Columns(sCounter).ReadOnly = True

            If toggole <> 0 Then
                dg.Columns(sCounter).HeaderCell.Style.BackColor = asColor
                dg.Columns(sCounter).DefaultCellStyle.BackColor = asColor
            End If

            If toggole = 0 Then
                toggole = 1
            Else
                toggole = 0
            End If
            sCounter = sCounter + 1
        Next
        'making wide width for CODE and PRODUCT NAME COLUMNS
        dg.Columns(0).Width = 200
        dg.Columns(1).Width = 75
        dg.Columns(2).Width = 75
        Dim dtPProduct As New DataTable
        'getting total no of product
        sqlQuery = "SELECT DISTINCT product.pno1, product.pname, product.productprintname " & _
        " FROM (weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid) " & _
        " INNER JOIN product ON weborderdetail.pno1 = product.pno1 " & _
        " where weborder.fordate =#" & Format(dtPick.Value.Date, "MM/dd/yyyy") & "#" & _
        " and (weborder.OrderInNo=0 or weborder.orderinno is null)" & _
        " ORDER BY product.pname"
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtPProduct)
        lblTotalProducts.Text = "Total Products: " & dtPProduct.Rows.Count

        ' Sums qty per product per order. Orders with pcode 0 or less are left out. The
        ' left(...,100) expression is repeated in GROUP BY because Jet requires every
        ' non-aggregated expression to be grouped.
        sqlQuery = "SELECT product.pno1, product.pname,left(product.productprintname,100) as productprintname, " & _
        "Sum(weborderdetail.qty) AS totQty, party.pcode, party.pname AS PartyName,party.printname, weborder.sno, WEBORDER.CUSTORDID" & _
        " FROM ((weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid) " & _
        "INNER JOIN product ON weborderdetail.pno1 = product.pno1) " & _
        " LEFT JOIN party ON weborder.pcode = party.pcode " & _
        " WHERE(((weborder.pcode) > 0) And ((weborder.fordate) = #" & Format(dtPick.Value.Date, "MM/dd/yyyy") & "#)) " & _
        " and (weborder.OrderInNo=0 or weborder.orderinno is null) " & _
        " GROUP BY product.pno1, product.pname, party.pcode, party.pname, weborder.sno,party.printname,left(product.productprintname,100), WEBORDER.CUSTORDID " & _
        " ORDER BY product.pname, party.pname"
        Dim dtWB As New DataTable
        da = New OleDbDataAdapter(sqlQuery, cm)
        da.Fill(dtWB)

        Dim asProductName As String = ""
        ' Row 0 stays empty here so asAddCheckBox can place the include/exclude checkboxes in it.
        dg.Rows.Add()

        ' Rows come from dtPProduct, but quantities come from dtWB. A product that appears only in
        ' orders with pcode 0 or less matches nothing in dtWB, so it gets no row.
        For j As Integer = 0 To dtPProduct.Rows.Count - 1
            Dim pno As Long = 0
            pno = dtPProduct.Rows(j).Item("pno1")
            Dim dv As New DataView
            dv.RowFilter = ""
            ' RowFilter is set on dtWB's shared default view, so each later filter replaces the
            ' one before.
            dv = dtWB.DefaultView
            dv.RowFilter = "PNO1=" & pno.ToString
            Dim cRowIndex As Integer = 0
            If dv.Count > 0 Then
                If asProductName = "" Or asProductName <> dv(0).Item("pname") Or pno <> Val(dg.Rows(dg.Rows.Count - 1).Cells(1).Value) Then
                    dg.Rows.Add()
                    cRowIndex = dg.Rows.Count - 1
                    If cbProductFullName.Checked = False Then
                        Dim asProduct As String = ""
                        If Not IsDBNull(dv(0).Item("productprintname")) Then
                            asProduct = Mid(dv(0).Item("productprintname").ToString, 1, 100)
                        End If
                        ' A print name of two characters or fewer falls back to the product name.
                        If asProduct.Length <= 2 Or asProduct = "" Then
                            asProductName = dv(0).Item("pname")
                        Else
                            asProductName = asProduct
                        End If
                    Else
                        asProductName = dv(0).Item("pname")
                    End If

                    dg.Rows(cRowIndex).Cells(0).Value = asProductName
                    dg.Rows(cRowIndex).Cells(1).Value = pno
                    dg.Rows(cRowIndex).Cells(2).Value = "0"
                End If

                Dim toTal As Double = 0
                For k As Integer = 0 To dv.Count - 1
                    For m As Integer = 3 To dg.Columns.Count - 1 Step 3
                        If dg.Columns(m).HeaderText.Contains("VEHICLE") = False Or dg.Columns(m).HeaderText.Contains("FACTORY") = False Then
                            Dim asPCode, asCustOrdId As Long
                            asPCode = 0
                            asCustOrdId = 0
                            Dim astr() As String
                            Dim relCustomOrdid, asShift As String
                            relCustomOrdid = ""
                            asShift = ""
                            asPCode = Val(dv(k)("pcode"))
                            astr = Split(dg.Columns(m).Name, "|PMS|")
                            relCustomOrdid = dv(k)("custordid")
                            ' Despite its name, asCustOrdId gets the party code from astr(0), and
                            ' asShift gets the order id from astr(1).
                            asCustOrdId = Val(astr(0))
                            asShift = astr(1)

                            ' Both the party code and the order id must match, because one party
                            ' can have several orders on the same date, each in its own column
                            ' group.
                            If asPCode = asCustOrdId And relCustomOrdid = asShift Then
                                toTal = dv(k)("totQty")
                                dg.Rows(cRowIndex).Cells(m).Value = dv(k)("totQty")
                                ' The factory cell for this order is the column just right of the
                                ' qty column.
                                Call asGetFacotryAccordingToProduct(pno, asCustOrdId, m + 1, cRowIndex)
                                If toTal > 0 Then
                                    ' Column 2 starts as "0" and accumulates the row total through
                                    ' Val.
                                    dg.Rows(cRowIndex).Cells(2).Value = Val(dg.Rows(cRowIndex).Cells(2).Value) + toTal
                                    asTotalQty(0) = Val(asTotalQty(0)) + toTal
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next
        'compute total for qty of each column
        'this is last row of total qty 
        If dg.Rows.Count > 0 Then
            ' Two rows are added: a blank spacer, then the TOTAL row as the last row.
            dg.Rows.Add()
            dg.Rows.Add()
            Dim asRowIndex As Integer = 0
            asRowIndex = dg.Rows.Count - 1
            dg.Rows(asRowIndex).Cells(0).Value = "TOTAL"
            dg.Rows(asRowIndex).Cells(2).Value = asTotalQty(0)
            For i As Integer = 3 To dg.ColumnCount - 1 Step 3
                Dim astr As String()
                astr = Split(dg.Columns(i).Name, "|PMS|")
                Dim asPCode As Long = Val(astr(0))
                Dim custMordId As String = ""
                custMordId = astr(1)
                Dim dv As New DataView
                dv.RowFilter = ""
                dv = dtWB.DefaultView
                dv.RowFilter = "pcode=" & asPCode & " and custordid='" & custMordId & "'"
                If dv.Count > 0 Then
                    Dim asTot As Double = 0
                    ' Sums totQty for this order only. The result is written as text into the
                    ' order's qty column.
                    asTot = dv.ToTable.Compute("sum(totQty) ", "pcode=" & asPCode & " and custordid='" & custMordId & "'")
                    dg.Rows(asRowIndex).Cells(i).Value = asTot.ToString
                End If
            Next
            ' Freezing column 2 also freezes columns 0 and 1, so the product name, code and total
            ' stay visible while scrolling across orders.
            dg.Columns(2).Frozen = True
        End If
        Finally
            cm.Close()
            cm.Dispose()
        End Try
    End Sub
#End Region

#End Region
End Class
