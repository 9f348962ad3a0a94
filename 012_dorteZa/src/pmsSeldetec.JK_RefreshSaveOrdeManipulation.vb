Imports belteRel
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing

Imports System.Data.OleDb 'OleDbCommand, OleDbConnection, OleDbDataAdapter, OleDbParameter


Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Private Sub JK_RefreshSaveOrdeManipulation()
        Dim cmd As New OleDb.OleDbCommand
        Dim da As OleDbDataAdapter
        Dim dtPartyCode, dtFactoryCode As New DataTable
        Dim sqlstr As String = ""
        Dim sqlstr1 As String = ""
        Dim sqlstr2 As String = ""
        Dim dformat As Date = Nothing
        Dim dt As New DataTable
        Dim pFullColName As Integer
        If asCon.State = ConnectionState.Closed Or asCon.State = ConnectionState.Broken Then
            If asCon.ConnectionString = "" Then
                asCon.ConnectionString = asConStr
                asCon.Open()
            Else
                asCon.Open()
            End If
        End If
        ' When the date check fails the sub exits before the grid is cleared, so the previous
        ' day's layout stays on screen.
        If Me.jk_CheckForDate(dtPick.Value, "Webordersaved", asCon, 0) = False Then
            MsgBox("Data not available on the date : " & Format(dtPick.Value, "dd/MM/yyyy"), MsgBoxStyle.Exclamation, "Web Order Manipulation")
            Exit Sub
        End If
        dformat = dtPick.Value
        ' With refresh True the party list merges live and saved orders and is ordered by name.
        dt = jk_GetPartyCodeWithName(dformat, asCon, True)
        Dim field As New DataGridViewColumn
        dg.Rows.Clear()
        ' Three fixed columns (name, code, total), then three per party: quantity, factory,
        ' vehicle. For example, 4 parties give 3 + 12 = 15 columns.
        dg.ColumnCount = 3 + (dt.Rows.Count * 3)
        Dim colTotal(dt.Rows.Count) As String
        dg.Columns(0).HeaderText = "PRODUCT NAME"
        dg.Columns(1).HeaderText = "CODE"
        dg.Columns(2).HeaderText = "TOTAL"
        dg.Columns(0).ReadOnly = True
        dg.Columns(1).ReadOnly = True
        dg.Columns(2).ReadOnly = True
        dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
        Dim ColC As Integer = 3
        Dim asColC As Integer
        Dim pName As String
        Dim styles As System.Drawing.Font
        Dim FullColName As Integer = 1
        For asColC = 0 To dt.Rows.Count - 1
            pName = ""
            pFullColName = 0
            ' The party header shows printname unless the full-name box is checked or printname is
            ' null or blank.
            If cbPartyFullName.Checked = False Then
                If IsDBNull(dt.Rows(asColC)("printname")) Then
                    pName = dt.Rows(asColC)("PNAME")
                Else
                    If dt.Rows(asColC)("printname").ToString.Trim = "" Then
                        pName = dt.Rows(asColC)("PNAME")
                    Else
                        pFullColName = 1
                        pName = dt.Rows(asColC)("printname")
                    End If
                End If
            Else
                pName = dt.Rows(asColC)("PNAME")
            End If
            dg.Columns(ColC).HeaderText = pName
            ' The quantity column's Name holds the party code. Val of this Name is how quantities
            ' and totals are matched to a party later.
            dg.Columns(ColC).Name = dt.Rows(asColC)(0)
            styles = New Font("Arial", 9, FontStyle.Bold)
            dg.Columns(ColC).HeaderCell.Style.Font = styles
            dg.Columns(ColC).HeaderCell.Style.ForeColor = Color.Blue
            dg.Columns(ColC).HeaderCell.Style.WrapMode = DataGridViewTriState.True
            dg.Columns(ColC).Width = 60
            dg.Columns(ColC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
            Dim colColor As New Color
            colColor = Color.Linen
            ' FullColName flips after each party, so every other party's three columns are shaded
            ' Linen, starting with the first.
            If FullColName Then
                dg.Columns(ColC).HeaderCell.Style.BackColor = colColor
                dg.Columns(ColC).DefaultCellStyle.BackColor = colColor
            End If
            ColC = ColC + 1
            dg.Columns(ColC).HeaderText = "FACTORY"
            ' Factory and vehicle names start with their own column index, not the party code. The
            ' Step 3 loops never visit them, so they are never matched as parties.
            dg.Columns(ColC).Name = ColC.ToString & "_FACTORY"
            dg.Columns(ColC).ReadOnly = True
            If FullColName Then
                dg.Columns(ColC).HeaderCell.Style.BackColor = colColor
                dg.Columns(ColC).DefaultCellStyle.BackColor = colColor
            End If

            ColC = ColC + 1
            dg.Columns(ColC).HeaderText = "VEHICLE"
            dg.Columns(ColC).Name = ColC.ToString & "_VEHICLE"
            dg.Columns(ColC).ReadOnly = True
            If FullColName Then
                dg.Columns(ColC).HeaderCell.Style.BackColor = colColor
                dg.Columns(ColC).DefaultCellStyle.BackColor = colColor
            End If

            If FullColName = 0 Then
                FullColName = 1
            Else
                FullColName = 0
            End If
            ColC = ColC + 1
        Next

        dg.Columns(0).Width = 200
        dg.Columns(1).Width = 75
        dg.Columns(2).Width = 75

        ' The connection is checked again in case it was closed since the open above.
        If asCon.State = ConnectionState.Closed Or asCon.State = ConnectionState.Broken Then
            If asCon.ConnectionString = "" Then
                asCon.ConnectionString = asConStr
                asCon.Open()
            Else
                asCon.Open()
            End If
        End If
        Dim dtProductCode As New DataTable

        ' Jet date literals in #...# are read month-first, hence MM/dd/yyyy whatever the locale.
        ' UNION drops products that appear in both saved and live orders.
        sqlstr1 = "SELECT DISTINCT Webordersaved.productcode as pno1, product.pname ,product.productprintname  FROM Webordersaved INNER JOIN product ON Webordersaved.productcode = product.pno1  where Webordersaved.fordate =#" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "# ORDER BY product.pname"
        sqlstr2 = "SELECT DISTINCT product.pno1, product.pname, product.productprintname  FROM (weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid)  INNER JOIN product ON weborderdetail.pno1 = product.pno1  where weborder.fordate =#" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "# ORDER BY product.pname"
        sqlstr = sqlstr1 + " union " + sqlstr2
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtProductCode)
        lblTotalProducts.Text = "Total Products: " & dtProductCode.Rows.Count
        da.Dispose()

        dt.Dispose()
        dt = New DataTable
        sqlstr1 = "SELECT distinct Webordersaved.partycode AS pcode, party.pname,party.printname FROM Webordersaved INNER JOIN party ON Webordersaved.partycode = party.pcode where Webordersaved.fordate=#" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "# order by party.pname"
        sqlstr2 = "SELECT distinct party.pcode, party.pname,party.printname FROM weborder INNER JOIN party ON weborder.pcode = party.pcode where weborder.fordate=#" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "# order by party.pname"
        sqlstr = sqlstr1 + " union " + sqlstr2
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dt)
        da.Dispose()
        lblTotalParty.Text = "Total Parties: " & dt.Rows.Count

        sqlstr = "Select * from PRODUCT order by pname"
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtP)
        da.Dispose()
        dtF.Clear()
        sqlstr = "Select * from factoryMaster"
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtF)
        da.Dispose()

        dtFV.Clear()
        sqlstr = "Select * from factoryvehicledetail "
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtFV)
        da.Dispose()

        dtFP.Clear()
        sqlstr = "Select * from FactoryProductDetails"
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtFP)
        da.Dispose()

        dtV.Clear()
        sqlstr = "Select * from vehiclemaster"
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtV)
        da.Dispose()

        dtVParty.Clear()
        sqlstr = "Select * from VehiclePartyDetails"
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtVParty)
        da.Dispose()
        ' These are saved rows with a positive quantity. They carry fcode/vcode, which fill the
        ' factory and vehicle cells below.
        sqlstr = "SELECT Webordersaved.productcode as pno1, product.pname, product.productprintname, Webordersaved.partyqty AS totQty, Webordersaved.partycode as pcode, party.pname AS PartyName, Webordersaved.sno,Webordersaved.factorycode as fcode,Webordersaved.vehiclecode as vcode FROM (Webordersaved INNER JOIN product ON Webordersaved.productcode = product.pno1)  LEFT JOIN party ON Webordersaved.partycode = party.pcode  WHERE(((Webordersaved.partycode) > 0) And (val(Webordersaved.partyqty)>0) and ((Webordersaved.fordate) = #" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "#))  ORDER BY product.pname, party.pname"
        Dim dtEditSavedData1 As New DataTable
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtEditSavedData1)
        da.Dispose()

        ' Live web order quantities are summed per product, party and sno.
        sqlstr = "SELECT product.pno1, product.pname,product.productprintname, Sum(weborderdetail.qty) AS totQty, party.pcode, party.pname AS PartyName,party.printname, weborder.sno FROM ((weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid) INNER JOIN product ON weborderdetail.pno1 = product.pno1)  LEFT JOIN party ON weborder.pcode = party.pcode  WHERE(((weborder.pcode) > 0) And ((weborder.fordate) = #" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "#))  GROUP BY product.pno1, product.pname, party.pcode, party.pname, weborder.sno,party.printname,product.productprintname  ORDER BY product.pname, party.pname"
        Dim dtEditSavedData As New DataTable
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtEditSavedData)
        da.Dispose()
        ' Every product–party pair found in either source, with totQty set to 0 until the loop
        ' below fills it in.
        sqlstr1 = "SELECT Webordersaved.productcode as pno1, product.pname, product.productprintname,0 AS totQty, Webordersaved.partycode as pcode, party.pname AS PartyName, party.printname  FROM (Webordersaved INNER JOIN product ON Webordersaved.productcode = product.pno1)  LEFT JOIN party ON Webordersaved.partycode = party.pcode  WHERE(((Webordersaved.partycode) > 0) And (val(Webordersaved.partyqty)>0) and ((Webordersaved.fordate) = #" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "#))  ORDER BY product.pname, party.pname"

        sqlstr2 = "SELECT product.pno1, product.pname,product.productprintname,0 AS totQty, party.pcode, party.pname AS PartyName,party.printname  FROM ((weborder INNER JOIN weborderdetail ON weborder.custordid = weborderdetail.custordid) INNER JOIN product ON weborderdetail.pno1 = product.pno1)  LEFT JOIN party ON weborder.pcode = party.pcode  WHERE(((weborder.pcode) > 0) And ((weborder.fordate) = #" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "#))  GROUP BY product.pno1, product.pname, party.pcode, party.pname, weborder.sno,party.printname,product.productprintname  ORDER BY product.pname, PartyName"
        sqlstr = sqlstr1 + " union " + sqlstr2

        Dim dtProductParty As New DataTable
        da = New OleDb.OleDbDataAdapter(sqlstr, asCon)
        da.Fill(dtProductParty)
        da.Dispose()

        Dim ipQty1 As Double
        Dim ipQty2 As Double
        Dim drv As DataView
        Dim drvOrder As DataView
        Dim ipnoAsdataInt As Long
        Dim ipcodeAsDataInt As Long
        For i As Integer = 0 To dtProductParty.Rows.Count - 1
            ipQty1 = 0.0
            ipQty2 = 0.0
            drv = New DataView
            ipnoAsdataInt = dtProductParty.Rows(i)("pno1")
            ipcodeAsDataInt = dtProductParty.Rows(i)("pcode")
            drv.RowFilter = ""
            ' drv becomes the table's shared DefaultView, so the filter set here stays on
            ' dtEditSavedData1 until the next assignment. Only the first matching row is read.
            drv = dtEditSavedData1.DefaultView
            drv.RowFilter = "pno1=" & ipnoAsdataInt.ToString & "and pcode=" & ipcodeAsDataInt.ToString
            If drv.Count > 0 Then
                ipQty1 = Val(drv.Item(0)("totQty"))
            End If
            drvOrder = New DataView
            drvOrder.RowFilter = ""
            drvOrder = dtEditSavedData.DefaultView
            drvOrder.RowFilter = "pno1=" & ipnoAsdataInt.ToString & "and pcode=" & ipcodeAsDataInt.ToString
            For k As Integer = 0 To drvOrder.Count - 1
                ipQty2 += Val(drvOrder.Item(k)("totQty"))
            Next
            ' A positive saved quantity wins over the live order quantity. For example, saved 12
            ' and ordered 10 gives 12; no saved row gives 10; neither gives 0.
            dtProductParty.Rows(i)("totQty") = IIf(ipQty1 > 0, ipQty1, ipQty2)
        Next

        Dim CurP As String = ""
        For i = 0 To dtProductCode.Rows.Count - 1
            Dim PRIntAsData As Long = 0
            PRIntAsData = dtProductCode.Rows(i)("pno1")
            Dim drvProductParty As DataView
            drvProductParty = New DataView
            drvProductParty.RowFilter = ""
            drvProductParty = dtProductParty.DefaultView
            drvProductParty.RowFilter = "PNO1=" & PRIntAsData.ToString
            Dim RowNo As Integer = dg.Rows.Count - 1
            Dim drvForPCode As New DataView
            If drvProductParty.Count > 0 Then
                ' Products arrive sorted by pname. A new grid row starts when CurP is empty,
                ' differs from this product's name or the last row holds another product.
                If CurP = "" OrElse CurP <> drvProductParty.Item(0)("pname") OrElse Val(dg.Rows(RowNo).Cells(1).Value) <> PRIntAsData Then
                    dg.Rows.Add()
                    RowNo = dg.Rows.Count - 1

                    CurP = drvProductParty.Item(0)("pname")
                    ' The product's print name is shown unless the full-name box is checked or the
                    ' print name is null or empty.
                    If cbProductFullName.Checked = False Then
                        Dim printName As String = ""
                        If Not IsDBNull(drvProductParty.Item(0)("productprintname")) Then
                            printName = drvProductParty.Item(0)("productprintname")
                        End If
                        If printName = "" Then
                            CurP = drvProductParty.Item(0)("pname")
                        Else
                            CurP = printName
                        End If
                    Else
                        CurP = drvProductParty.Item(0)("pname")
                    End If

                    dg.Rows(RowNo).Cells(0).Value = CurP
                    dg.Rows(RowNo).Cells(1).Value = PRIntAsData
                    ' The total starts as "0" and is replaced below only when the row sum is
                    ' positive.
                    dg.Rows(RowNo).Cells(2).Value = "0"
                End If
                Dim TfTotal As Double = 0
                For p As Integer = 0 To drvProductParty.Count - 1
                    ' Stepping by 3 from column 3 lands only on party quantity columns.
                    For j As Integer = 3 To dg.Columns.Count - 1 Step 3
                        If Not dg.Columns(j).HeaderText.Contains("_VEHICLE") Or Not dg.Columns(j).HeaderText.Contains("_FACTORY") Then
                            Dim dgvPCodeAsDataInt, dgvType As Long
                            dgvPCodeAsDataInt = 0
                            dgvType = 0
                            dgvPCodeAsDataInt = Val(drvProductParty.Item(p)("pcode"))
                            dgvType = Val(dg.Columns(j).Name)
                            If dgvPCodeAsDataInt = dgvType Then
                                TfTotal += drvProductParty.Item(p)("totQty")
                                dg.Rows(RowNo).Cells(j).Value = drvProductParty.Item(p)("totQty")
                                ' Whatever this call writes to column j+1 is overwritten below
                                ' when the saved row's factory code is found in factoryMaster.
                                asGetFacotryAccordingToProduct(PRIntAsData, dgvType, j + 1, RowNo)
                                Dim drvFT As DataView
                                drvFT = New DataView
                                drvFT.RowFilter = ""
                                drvFT = dtEditSavedData1.DefaultView
                                drvFT.RowFilter = "pno1=" & PRIntAsData.ToString & "and pcode=" & dgvPCodeAsDataInt.ToString
                                Dim dgvFCodeAsDataInt As Long = 0
                                Dim dgvFCodeAsDataString As String = ""
                                Dim dgvVCodeAsDataInt As Long = 0
                                Dim dgvVCodeAsDataString As String = ""
                                If drvFT.Count > 0 Then
                                    dgvFCodeAsDataInt = drvFT.Item(0)("fcode")
                                    dgvVCodeAsDataInt = drvFT.Item(0)("vcode")
                                    ' A code of 0 means no factory was assigned. The factory cell
                                    ' then keeps what the call above put there.
                                    If dgvFCodeAsDataInt > 0 Then
                                        drvForPCode.RowFilter = ""
                                        drvForPCode = New DataView
                                        drvForPCode = dtF.DefaultView
                                        drvForPCode.RowFilter = "sno=" & dgvFCodeAsDataInt
                                        If drvForPCode.Count > 0 Then
                                            dgvFCodeAsDataString = drvForPCode.Item(0)("sname")
                                            dg.Rows(RowNo).Cells(j + 1).Value = dgvFCodeAsDataString
                                            ' Value shows the name and Tag keeps the numeric code.
                                            dg.Rows(RowNo).Cells(j + 1).Tag = dgvFCodeAsDataInt
                                        End If
                                    End If
                                    If dgvVCodeAsDataInt > 0 Then

                                        drvForPCode.RowFilter = ""
                                        drvForPCode = New DataView
                                        drvForPCode = dtV.DefaultView
                                        drvForPCode.RowFilter = "sno=" & dgvVCodeAsDataInt
                                        If drvForPCode.Count > 0 Then

                                            dgvVCodeAsDataInt = drvForPCode.Item(0)("sno")
                                            dgvVCodeAsDataString = drvForPCode.Item(0)("vehiclename")

                                            dg.Rows(RowNo).Cells(j + 2).Value = dgvVCodeAsDataString
                                            ' Value shows the vehicle name and Tag keeps its sno.
                                            dg.Rows(RowNo).Cells(j + 2).Tag = dgvVCodeAsDataInt


                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Next

                Next
                If TfTotal > 0 Then
                    dg.Rows(RowNo).Cells(2).Value = TfTotal.ToString
                    ' Element 0 of colTotal accumulates the grand total of all row totals.
                    colTotal(0) = Val(colTotal(0)) + TfTotal
                End If
            End If
        Next
        If dg.Rows.Count > 0 Then
            ' Two rows are added: a blank separator, then the totals row, which is the last one.
            dg.Rows.Add()
            dg.Rows.Add()
            Dim r As Integer = 0
            r = dg.Rows.Count - 1
            dg.Rows(r).Cells(0).Value = "TOTAL"
            dg.Rows(r).Cells(2).Value = colTotal(0)
            Dim cCP As Long
            For i = 3 To dg.ColumnCount - 1 Step 3
                cCP = Val(dg.Columns(i).Name)
                Dim drvProduct As New DataView
                drvProduct.RowFilter = ""
                drvProduct = dtProductParty.DefaultView
                drvProduct.RowFilter = "pcode=" & cCP

                If drvProduct.Count > 0 Then
                    Dim dblTotal As Double = 0.0
                    ' Sums one party's quantities over all products. For example, 10 of one
                    ' product and 5 of another give 15.
                    dblTotal = drvProduct.ToTable.Compute("sum(totQty) ", "pcode=" & cCP)
                    dg.Rows(r).Cells(i).Value = dblTotal.ToString
                End If

            Next
            ' Freezing through column 2 keeps name, code and total visible while scrolling across
            ' party columns.
            dg.Columns(2).Frozen = True
        End If
        If asCon.State = ConnectionState.Open Then
            asCon.Close()
        End If

    End Sub
    Private Function jk_GetPartyCodeWithName(ByVal Fordate As Date, ByVal rcon As OleDbConnection, Optional ByVal refresh As Boolean = False) As DataTable
        Try

            Dim str1 As String = ""
            If refresh = True Then
                Dim sqlstr1 As String
                Dim sqlstr2 As String
                sqlstr1 = "SELECT distinct party.pcode, party.pname,party.printname FROM weborder INNER JOIN party ON weborder.pcode = party.pcode where weborder.fordate=#" + Format(dtPick.Value.Date, "MM/dd/yyyy") + "# order by party.pname"
                ' val() on both sides matches party codes numerically even when they are stored as
                ' text. UNION removes parties found in both live and saved orders.
                sqlstr2 = "select  Webordersaved.partycode AS pcode, party.pname,party.printname from Webordersaved inner join party on val(Webordersaved.partycode) = val(party.pcode) where Webordersaved.fordate =#" + Format(Fordate, "MM/dd/yyyy") + "#  group by Webordersaved.partycode,party.pname,Webordersaved.partyPos,party.printname order by party.pname"
                str1 = sqlstr1 + " union " + sqlstr2
            Else
                ' Without refresh only saved parties are returned, ordered by their saved
                ' position.
                str1 = "select  Webordersaved.partycode AS pcode, party.pname,party.printname from Webordersaved inner join party on val(Webordersaved.partycode) = val(party.pcode) where Webordersaved.fordate =#" + Format(Fordate, "MM/dd/yyyy") + "#  group by Webordersaved.partycode,party.pname,Webordersaved.partyPos,party.printname order by Webordersaved.partyPos"
            End If
            Dim cmd As New OleDbCommand
            Dim dt As New DataTable
            Dim da As OleDbDataAdapter

            cmd.Connection = rcon
            cmd.CommandText = str1
            cmd.CommandType = CommandType.Text

            da = New OleDbDataAdapter(cmd)
            da.Fill(dt)
            da.Dispose()
            cmd.Dispose()
            Return dt
        Catch ex As Exception
            ' On any failure the connection is closed and the exception is passed on to the caller.
            rcon.Close()
            Throw
        End Try
    End Function

End Class
