Imports System.Data.OleDb

Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True when rTableName holds rows for rDate; rSno then gets their sno. rcon is left open.
    ''' </summary>
    Private Function jk_CheckForDate(ByVal rDate As Date, ByVal rTableName As String, ByVal rcon As OleDbConnection, ByRef rSno As Long) As Boolean
        If rcon.State = ConnectionState.Closed Or rcon.State = ConnectionState.Broken Then
            If rcon.ConnectionString = "" Then rcon.ConnectionString = asConStr
            rcon.Open()
        End If
        Dim cmd As New OleDbCommand("select sno from " & rTableName & " where fordate=?", rcon)
        cmd.Parameters.Add("@fordate", OleDbType.Date).Value = rDate.Date
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        jk_CheckForDate = dr.Read()
        If jk_CheckForDate Then rSno = Val(dr(0) & "")
        dr.Close()
        cmd.Dispose()
    End Function

    Private Sub JK_showSaveOrdeManipulation(ByVal refresh As Boolean)
        asShowSavedOrders(False, refresh)
    End Sub

    Private Sub JK_showSaveOrdeManipulation_partyWise(ByVal refresh As Boolean)
        asShowSavedOrders(True, refresh)
    End Sub

    ''' <summary>
    ''' Rebuilds dg from Webordersaved for the picked date: one three-column group (quantity,
    ''' FACTORY, VEHICLE) per saved party (party-wise: per saved order column), one row per
    ''' product, then a blank row and the TOTAL row.
    ''' </summary>
    Private Sub asShowSavedOrders(ByVal partyWise As Boolean, ByVal refresh As Boolean)
        Dim da As OleDbDataAdapter
        Dim dtS As New DataTable, dtH As New DataTable, dtPr As New DataTable
        Dim sqlstr As String
        asRefreshVehicleFactories()
        sqlstr = "select * from Webordersaved where fordate=?"
        da = New OleDbDataAdapter(sqlstr, asCon)
        da.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        da.Fill(dtS)
        If partyWise Then
            sqlstr = "select headName, headtext, partyPos from Webordersaved where fordate=? group by headName, headtext, partyPos order by partyPos"
            da = New OleDbDataAdapter(sqlstr, asCon)
            da.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
            da.Fill(dtH)
        Else
            dtH = jk_GetPartyCodeWithName(dtPick.Value, asCon, refresh)
        End If
        sqlstr = "SELECT DISTINCT Webordersaved.productcode as pno1, product.pname, product.productprintname FROM Webordersaved INNER JOIN product ON Webordersaved.productcode = product.pno1 where Webordersaved.fordate=? ORDER BY product.pname"
        da = New OleDbDataAdapter(sqlstr, asCon)
        da.SelectCommand.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
        da.Fill(dtPr)
        dtP.Clear()
        da = New OleDbDataAdapter("Select * from PRODUCT order by pname", asCon)
        da.Fill(dtP)
        da.Dispose()
        If asCon.State = ConnectionState.Open Then asCon.Close()

        dg.Rows.Clear()
        dg.ColumnCount = 3 + dtH.Rows.Count * 3
        dg.Columns(0).HeaderText = "PRODUCT NAME"
        dg.Columns(1).HeaderText = "CODE"
        dg.Columns(2).HeaderText = "TOTAL"
        For c As Integer = 0 To 2
            dg.Columns(c).ReadOnly = True
        Next
        dg.Columns(0).Width = 200
        Dim filters(dtH.Rows.Count - 1) As String
        Dim colTot(dtH.Rows.Count - 1) As Double
        For i As Integer = 0 To dtH.Rows.Count - 1
            Dim c As Integer = 3 + i * 3
            If partyWise Then
                dg.Columns(c).Name = dtH.Rows(i)("headName") & ""
                dg.Columns(c).HeaderText = dtH.Rows(i)("headtext") & ""
                filters(i) = "headName='" & Replace(dg.Columns(c).Name, "'", "''") & "'"
            Else
                dg.Columns(c).Name = dtH.Rows(i)("pcode")
                dg.Columns(c).HeaderText = dtH.Rows(i)("pname") & ""
                If Not cbPartyFullName.Checked AndAlso Trim(dtH.Rows(i)("printname") & "") <> "" Then dg.Columns(c).HeaderText = dtH.Rows(i)("printname")
                filters(i) = "partycode=" & Val(dtH.Rows(i)("pcode"))
            End If
            dg.Columns(c).HeaderCell.Style.WrapMode = DataGridViewTriState.True
            dg.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            dg.Columns(c + 1).HeaderText = "FACTORY"
            dg.Columns(c + 1).Name = (c + 1).ToString & "_FACTORY"
            dg.Columns(c + 1).ReadOnly = True
            dg.Columns(c + 2).HeaderText = "VEHICLE"
            dg.Columns(c + 2).Name = (c + 2).ToString & "_VEHICLE"
            dg.Columns(c + 2).ReadOnly = True
        Next
        ' Party-wise, row 0 is kept for the include/exclude checkboxes.
        If partyWise Then dg.Rows.Add()
        Dim grand As Double = 0
        For Each pr As DataRow In dtPr.Rows
            Dim r As Integer = dg.Rows.Add()
            Dim tot As Double = 0
            dg.Rows(r).Cells(0).Value = pr("pname")
            If Not cbProductFullName.Checked AndAlso Trim(pr("productprintname") & "") <> "" Then dg.Rows(r).Cells(0).Value = pr("productprintname")
            dg.Rows(r).Cells(1).Value = pr("pno1")
            For i As Integer = 0 To dtH.Rows.Count - 1
                Dim c As Integer = 3 + i * 3
                Dim dv As New DataView(dtS, filters(i) & " and productcode=" & Val(pr("pno1")), "", DataViewRowState.CurrentRows)
                If dv.Count > 0 Then
                    Dim q As Double = Val(dv(0)("partyqty") & "")
                    dg.Rows(r).Cells(c).Value = q
                    tot += q
                    colTot(i) += q
                    Dim dvF As New DataView(dtF, "sno=" & Val(dv(0)("factorycode") & ""), "", DataViewRowState.CurrentRows)
                    If dvF.Count > 0 Then
                        dg.Rows(r).Cells(c + 1).Value = dvF(0)("sname")
                        dg.Rows(r).Cells(c + 1).Tag = Val(dv(0)("factorycode") & "")
                    End If
                    Dim dvV As New DataView(dtV, "sno=" & Val(dv(0)("vehiclecode") & ""), "", DataViewRowState.CurrentRows)
                    If dvV.Count > 0 Then
                        dg.Rows(r).Cells(c + 2).Value = dvV(0)("vehiclename")
                        dg.Rows(r).Cells(c + 2).Tag = Val(dv(0)("vehiclecode") & "")
                    End If
                End If
            Next
            dg.Rows(r).Cells(2).Value = tot.ToString
            grand += tot
        Next
        If dtPr.Rows.Count > 0 Then
            dg.Rows.Add()
            Dim t As Integer = dg.Rows.Add()
            dg.Rows(t).Cells(0).Value = "TOTAL"
            dg.Rows(t).Cells(2).Value = grand.ToString
            For i As Integer = 0 To dtH.Rows.Count - 1
                dg.Rows(t).Cells(3 + i * 3).Value = colTot(i).ToString
            Next
            dg.Columns(2).Frozen = True
        End If
    End Sub

    ''' <summary>
    ''' The web order number(s) (custordid) that hold the product for the party, from the day's
    ''' web order details.
    ''' </summary>
    Private Function asGetOderNoAccordingToParty(ByVal asPartyCode As Long, ByVal asProductCode As Long, ByVal dtDetail As DataTable) As String
        Dim s As String = ""
        For Each dr As DataRowView In New DataView(dtDetail, "pcode=" & asPartyCode & " and pno1=" & asProductCode, "", DataViewRowState.CurrentRows)
            If Not (", " & s & ",").Contains(", " & dr("custordid") & ",") Then s = IIf(s = "", "", s & ", ") & dr("custordid")
        Next
        Return s
    End Function

    ''' <summary>
    ''' Every included order cell with a quantity must have a factory and a vehicle. tp = 0 also
    ''' reports success.
    ''' </summary>
    Private Function asMakeOrderFactoryWise_Validation(ByVal tp As Integer) As Boolean
        Dim r0 As Integer = IIf(cbOrdType.Checked, 1, 0)
        For p As Integer = 3 To dg.Columns.Count - 3 Step 3
            If cbOrdType.Checked AndAlso Not CBool(IIf(IsDBNull(dg.Rows(0).Cells(p).Value), False, dg.Rows(0).Cells(p).Value)) Then Continue For
            For r As Integer = r0 To dg.Rows.Count - 3
                If Val(dg.Rows(r).Cells(1).Value) > 0 AndAlso Val(dg.Rows(r).Cells(p).Value & "") > 0 Then
                    If Val(dg.Rows(r).Cells(p + 1).Tag) = 0 Or Val(dg.Rows(r).Cells(p + 2).Tag) = 0 Then
                        dg.CurrentCell = dg(IIf(Val(dg.Rows(r).Cells(p + 1).Tag) = 0, p + 1, p + 2), r)
                        MsgBox("Factory/Vehicle not assigned for " & dg.Rows(r).Cells(0).Value & " in " & Split(dg.Columns(p).HeaderText, vbCrLf)(0) & ".", MsgBoxStyle.Exclamation, "Validate")
                        Return False
                    End If
                End If
            Next
        Next
        If tp = 0 Then MsgBox("Factory and Vehicle are assigned for all orders.", MsgBoxStyle.Information, "Validate")
        Return True
    End Function

    Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        asMakeOrderFactoryWise_Validation(0)
    End Sub

    ''' <summary>
    ''' Makes one Order In per included order column and factory: orderin plus its orderindetail
    ''' lines (factory and vehicle from the cells' Tags, rate from the product), and marks the web
    ''' order with the Order In number. Items: factory|PMS|party|PMS|order no|PMS|items|PMS|shift.
    ''' </summary>
    Private Function asMakeOrderFactoryWise() As ArrayList
        Dim ar As New ArrayList
        Dim r0 As Integer = IIf(cbOrdType.Checked, 1, 0)
        Dim lCmd As OleDbCommand
        For p As Integer = 3 To dg.Columns.Count - 3 Step 3
            If cbOrdType.Checked AndAlso Not CBool(IIf(IsDBNull(dg.Rows(0).Cells(p).Value), False, dg.Rows(0).Cells(p).Value)) Then Continue For
            Dim pp() As String = Split(dg.Columns(p).Name & "|PMS||PMS||PMS|", "|PMS|")
            Dim party As Long = Val(pp(0))
            Dim shift As String = IIf(Val(pp(3)) = 0, "MORNING", "EVENING")
            Dim fac As New ArrayList
            For r As Integer = r0 To dg.Rows.Count - 3
                If Val(dg.Rows(r).Cells(1).Value) > 0 AndAlso Val(dg.Rows(r).Cells(p).Value & "") > 0 AndAlso Not fac.Contains(Val(dg.Rows(r).Cells(p + 1).Tag)) Then fac.Add(Val(dg.Rows(r).Cells(p + 1).Tag))
            Next
            Dim sno As Long = 0
            For Each f As Double In fac
                sno = jk_GetSno("orderin", asCon)
                If asCon.State <> ConnectionState.Open Then asCon.Open()
                Dim items As Integer = 0, gross As Double = 0, facName As String = ""
                For r As Integer = r0 To dg.Rows.Count - 3
                    Dim qty As Double = Val(dg.Rows(r).Cells(p).Value & "")
                    If Val(dg.Rows(r).Cells(1).Value) > 0 AndAlso qty > 0 AndAlso Val(dg.Rows(r).Cells(p + 1).Tag) = f Then
                        Dim rate As Double = 0
                        Dim dv As New DataView(dtP, "pno1=" & Val(dg.Rows(r).Cells(1).Value), "", DataViewRowState.CurrentRows)
                        If dv.Count > 0 Then rate = Val(dv(0)("salerate") & "")
                        facName = dg.Rows(r).Cells(p + 1).Value & ""
                        lCmd = New OleDbCommand("insert into orderindetail (sno,pno1,quantity,rate,amount,netamount,FactoryNo,vehicleno) values (?,?,?,?,?,?,?,?)", asCon)
                        lCmd.Parameters.AddWithValue("@sno", sno.ToString)
                        lCmd.Parameters.AddWithValue("@pno1", Val(dg.Rows(r).Cells(1).Value))
                        lCmd.Parameters.AddWithValue("@quantity", qty)
                        lCmd.Parameters.AddWithValue("@rate", rate)
                        lCmd.Parameters.AddWithValue("@amount", qty * rate)
                        lCmd.Parameters.AddWithValue("@netamount", qty * rate)
                        lCmd.Parameters.AddWithValue("@FactoryNo", f)
                        lCmd.Parameters.AddWithValue("@vehicleno", Val(dg.Rows(r).Cells(p + 2).Tag))
                        lCmd.ExecuteNonQuery()
                        items += 1
                        gross += qty * rate
                    End If
                Next
                lCmd = New OleDbCommand("insert into orderin (sno,[date],pcode,refno,noofitem,gross,ordershift) values (?,?,?,?,?,?,?)", asCon)
                lCmd.Parameters.AddWithValue("@sno", sno.ToString)
                lCmd.Parameters.Add("@date", OleDbType.Date).Value = dtPick.Value.Date
                lCmd.Parameters.AddWithValue("@pcode", party)
                lCmd.Parameters.AddWithValue("@refno", pp(1))
                lCmd.Parameters.AddWithValue("@noofitem", items)
                lCmd.Parameters.AddWithValue("@gross", gross)
                lCmd.Parameters.AddWithValue("@ordershift", Val(pp(3)))
                lCmd.ExecuteNonQuery()
                ar.Add(facName & "|PMS|" & Split(dg.Columns(p).HeaderText, vbCrLf)(0) & "|PMS|" & sno & "|PMS|" & items & "|PMS|" & shift)
            Next
            If sno > 0 Then
                If pp(1) <> "" Then
                    lCmd = New OleDbCommand("update weborder set OrderInNo=? where custordid=?", asCon)
                    lCmd.Parameters.AddWithValue("@OrderInNo", sno)
                    lCmd.Parameters.AddWithValue("@custordid", Val(pp(1)))
                Else
                    lCmd = New OleDbCommand("update weborder set OrderInNo=? where pcode=? and fordate=?", asCon)
                    lCmd.Parameters.AddWithValue("@OrderInNo", sno)
                    lCmd.Parameters.AddWithValue("@pcode", party)
                    lCmd.Parameters.Add("@fordate", OleDbType.Date).Value = dtPick.Value.Date
                End If
                lCmd.ExecuteNonQuery()
            End If
        Next
        If asCon.State = ConnectionState.Open Then asCon.Close()
        Return ar
    End Function
End Class
