Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Drawing.imaging
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class ReportEssMfg
    ''' <summary>
    ''' Builds the cost sheet in myform.dg for each batch ticked in column 0 of
    ''' SK_FrmCusparty.DataGridView1, using the batch table name in column 1. The sheet has a block
    ''' of finished products, then raw materials by group, then other charges.
    ''' </summary>
    Public Sub ar_ProtocolDetailGroupWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal B_Tbl As String, ByVal P_Rtype As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim cn As New OleDb.OleDbConnection
        cn.ConnectionString = constring
        cn.Open()
        Try
        Dim da As New OleDbDataAdapter
        Dim dr As DataRow
        Dim dt As New DataTable
        Dim dt2 As New DataTable
        Dim fntd As Font
        Dim RTProtocolArray As New ArrayList()
        Dim VAllpno As String = ""
        JK_ShowProgressbar("Production Cost Calculation", "Preparing...", myform, 0, 0, "")
        myform.lblGSTR.Text = "Production Cost Calculation "
        myform.text = "Production Planning - Production Cost Calculation"
        myform.show()
        Dim RateType, RatePer, Rtperc
        Dim ctourPasswd As String = ""
        Dim ctourName As String
        Dim Sqlstr2 As String
        Dim pwdPos As Integer
        ' InStr is 1-based, and "Database Password=" is 18 characters, so pwdPos + 17 is the
        ' 0-based index just after "=". The password taken is everything to the end of constring,
        ' so this relies on the password being its last entry.
        pwdPos = InStr(constring, "Database Password=")
        If pwdPos > 0 Then
            ctourPasswd = constring.Substring(pwdPos + 17)
        End If
        ' Example: a data source ending in "\PMSMABC.MDB" gives ctourName "PMSMABC.MDB" and
        ' cmpAbbr "pmsabc.mdb", the product database opened below with the same password.
        ctourName = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        Dim cmpAbbr As String = "pms" + ctourName.ToUpper.Replace("PMSM", "").ToLower
        Sqlstr2 = "Select * From Ratetype Where ltrim(Rtrim(Rtypename)) = ?"
        da.SelectCommand = New OleDbCommand(Sqlstr2, cn)
        da.SelectCommand.Parameters.AddWithValue("?", If(P_Rtype, ""))
        da.Fill(dt2)
        ' With no matching Ratetype row, RateType, RatePer and Rtperc stay Nothing. RateType then
        ' compares equal to "", so every raw material rate below becomes 0.
        If dt2.Rows.Count <> 0 Then
            RateType = dt2.Rows(0)("Ratetype")
            RatePer = dt2.Rows(0)("Rateper")
            Rtperc = dt2.Rows(0)("Qtyper")
            dt2.Dispose()
        End If
        ' dtMain is passed ByVal, so the new table replaces only the local reference and the
        ' caller's table is left as it was.
        dtMain = Nothing : dtMain = New DataTable
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        dtMain.Columns.Add(New DataColumn("PARTICULARS", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("RATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("VALUE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TAX%", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TAX AMT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TOTAL", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TOTAL COST", GetType(String)))
        Dim dtER As New DataTable
        Dim P As Integer = 0
        Dim qry1, qry2, qry3, CHNWthPrd As String
        Dim noofrows
        Dim Ct2 As Integer
        Dim Tg As Double
        Dim Tlrate
        For I = 0 To common.SK_FrmCusparty.DataGridView1.Rows.Count - 1
            ' A True result ends the method at once, so rows built so far are never bound to the
            ' grid.
            If JK_ReSetProgressbar("Production Cost Calculation", "Preparing...", 0, 0, "", -1) Then
                Return : End If
            If common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                VAllpno = ""
                Dim Ctr As Object = 0
                ' The finished products of the batch come from batchtabledetail2. Their Pno values
                ' are joined below into a quoted list, with single quotes doubled. For example, 12
                ' and 7 give '12','7'.
                qry1 = "Select Distinct batchtabledetail2.Pno As Pno From batchtabledetail2 Where batchtablename in( ?)"
                da.SelectCommand = New OleDbCommand(qry1, cn)
                da.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
                dt = New DataTable
                da.Fill(dt)
                For k = 0 To dt.Rows.Count - 1
                    If VAllpno = "" Then
                        VAllpno = "'" & Convert.ToString(dt.Rows(k)("Pno")).Replace("'", "''") & "'"
                    Else
                        VAllpno = VAllpno & ",'" & Convert.ToString(dt.Rows(k)("Pno")).Replace("'", "''") & "'"
                    End If
                Next
                dt.Dispose()
                ' The bracketed "[; PWD=...;DATABASE=...]" prefix lets this connection read the
                ' Product table from the other Access database.
                Sqlstr2 = "Select * From [; PWD=" & ctourPasswd & ";DATABASE=" & cmpAbbr & "].Product Where Val(Pno1) In (" & VAllpno & ") Order By Pname"
                da.SelectCommand = New OleDbCommand(Sqlstr2, cn)
                dt = New DataTable
                If VAllpno <> "" Then da.Fill(dt)
                noofrows = dt.Rows.Count
                Dim Exchng As String
                Exchng = ""
                If noofrows > 0 Then
                    dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                    dr(0) = common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value
                    ' Entries take the form "row:column:style". The row is the dtMain index, which
                    ' equals the grid row index once dtMain is bound, so rows must only ever be
                    ' appended after an entry is recorded.
                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:Y")
                    For FrT = 0 To dt.Rows.Count - 1
                        dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                        Exchng = dt.Rows(FrT)("Pno1")
                        Sqlstr2 = "Select * From batchtabledetail2 Where batchtablename in ( ?) and Val(Pno) in (?)"
                        da.SelectCommand = New OleDbCommand(Sqlstr2, cn)
                        da.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
                        da.SelectCommand.Parameters.AddWithValue("?", Exchng)
                        dt2 = New DataTable
                        da.Fill(dt2)
                        dr(0) = dt.Rows(FrT)("Pname")
                        If dt2.Rows.Count <> 0 Then
                            ' Only the first matching detail row's quantity is shown. When there
                            ' is no match, the QTY cell stays empty.
                            dr(1) = Format(dt2.Rows(0)("quantity"), "########0.00####")
                        End If
                        dt2.Dispose()
                    Next
                    dt.Dispose()
                    qry2 = "Select Distinct batchtabledetail1.Pno As Pno From batchtabledetail1 Where batchtablename in( ?)"
                    da.SelectCommand = New OleDbCommand(qry2, cn)
                    da.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
                    dt = New DataTable
                    da.Fill(dt)
                    If dt.Rows.Count > 0 Then
                        VAllpno = ""
                        ' These totals are per batch: Ctr2 counts groups with products, and Ctr3,
                        ' Ctr4 and Ctr5 accumulate value, tax and total across all groups. Dim
                        ' with an initializer resets them for each batch.
                        Dim Ctr2 As Object = 0
                        Dim Ctr3 As Object = 0
                        Dim Ctr4 As Object = 0
                        Dim Ctr5 As Object = 0
                        dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                        dr(0) = "RAW MATERIAL"
                        RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:B")
                        For k = 0 To dt.Rows.Count - 1
                            If VAllpno = "" Then
                                VAllpno = "'" & Convert.ToString(dt.Rows(k)("Pno")).Replace("'", "''") & "'"
                            Else
                                VAllpno = VAllpno & ",'" & Convert.ToString(dt.Rows(k)("Pno")).Replace("'", "''") & "'"
                            End If
                        Next
                        dt.Dispose()
                        qry2 = "Select Distinct groupname As grp From [; PWD=" & ctourPasswd & ";DATABASE=" & cmpAbbr & "].Product " & _
                               "Where Val(Pno1) In (" & VAllpno & ")"
                        da.SelectCommand = New OleDbCommand(qry2, cn)
                        dtER = New DataTable
                        da.Fill(dtER)
                        dt.Dispose()
                        Ct2 = dtER.Rows.Count - 1
                        P = 0
                        While P <= Ct2
                            If JK_ReSetProgressbar("Production Cost Calculation", "Preparing...", 0, 0, "", -1) Then
                                Return : End If
                            qry3 = "Select * From [; PWD=" & ctourPasswd & ";DATABASE=" & cmpAbbr & "].Product " & _
                                        "Where ltrim(rtrim(groupname)) = ? And Val(Pno1) In (" & VAllpno & ") Order By Pname"
                            da.SelectCommand = New OleDbCommand(qry3, cn)
                            da.SelectCommand.Parameters.AddWithValue("?", LTrim(RTrim(dtER.Rows(P).Item(0))))
                            dt = New DataTable
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                Ctr2 = Ctr2 + 1
                                Ctr = 0
                                Dim Diff As Double
                                Dim Avggt As Double
                                Dim STotal As Double
                                Diff = 0 : Avggt = 0 : STotal = 0
                                dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                                dr(0) = dtER.Rows(P).Item(0)
                                RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:B")
                                For Frt = 0 To dt.Rows.Count - 1
                                    dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                                    Exchng = dt.Rows(Frt)("Pno1")
                                    CHNWthPrd = "Select * From batchtabledetail1 Where ltrim(rtrim(batchtablename)) in( ?) and Val(Pno) in( ?)"
                                    da.SelectCommand = New OleDbCommand(CHNWthPrd, cn)
                                    da.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
                                    da.SelectCommand.Parameters.AddWithValue("?", Exchng)
                                    dt2 = New DataTable
                                    da.Fill(dt2)
                                    ' Rows(0) is read without a count check. This relies on the
                                    ' product having come from this batch's own batchtabledetail1
                                    ' Pno list. A quantity of zero or less is treated as 0.
                                    If dt2.Rows(0)("quantity") > 0 Then
                                        Tlrate = dt2.Rows(0)("quantity")
                                    Else
                                        Tlrate = 0
                                    End If
                                    dt2.Dispose()
                                    Dim T1Gt As Double
                                    Dim Topcrate
                                    If Not RateType = "" Then
                                        ' RateType holds the name of the Product column that
                                        ' supplies the rate. A value of zero or less gives a rate
                                        ' of 0.
                                        If (dt.Rows(Frt).Item("" & RateType & "") > 0) Then
                                            Topcrate = dt.Rows(Frt).Item("" & RateType & "")
                                        Else
                                            Topcrate = 0
                                        End If
                                    Else
                                        Topcrate = 0
                                    End If
                                    ' Both quantity and rate are marked up by their percentages.
                                    ' Example: quantity 10 with Qtyper 5 gives 10.5, and rate 20
                                    ' with Rateper 10 gives 22. The value is then 231, 5% tax adds
                                    ' 11.55, and the total is 242.55.
                                    Tg = (Val(Tlrate) * Val(Rtperc)) / 100
                                    T1Gt = (Val(Topcrate) * Val(RatePer)) / 100
                                    Tlrate = Val(Tlrate) + Val(Tg)
                                    Topcrate = Val(Topcrate) + Val(T1Gt)
                                    Dim TotoTAx As Double
                                    TotoTAx = (Val(Tlrate) * Val(Topcrate))
                                    Dim Taxrate
                                    If dt.Rows(Frt)("PURCHASETAX") <> "" Then
                                        Taxrate = dt.Rows(Frt)("PURCHASETAX")
                                    Else
                                        Taxrate = 0
                                    End If
                                    Dim Texaach As Double
                                    Texaach = (Val(TotoTAx) * Val(Taxrate)) / 100
                                    dr(0) = dt.Rows(Frt)("Pname")
                                    dr(1) = Format(Val(Tlrate), "########0.00####")
                                    dr(2) = Format(Val(Topcrate), "########0.00####")
                                    dr(3) = Format(Val(TotoTAx), "########0.00")
                                    ' Totals add the rounded 2-decimal text of each cell, not the
                                    ' raw products, so they match the printed figures.
                                    Diff = Val(Diff) + Val(dr(3))
                                    Ctr3 = Val(Ctr3) + Val(dr(3))
                                    dr(4) = Format(Val(Taxrate), "########0.00")
                                    dr(5) = Format(Val(Texaach), "########0.00")
                                    Avggt = Val(Avggt) + Val(dr(5))
                                    Ctr4 = Val(Ctr4) + Val(dr(5))
                                    ' The row total is built from the already rounded value and
                                    ' tax.
                                    dr(6) = Val(dr(3)) + Val(dr(5))
                                    dr(6) = Format(Val(dr(6)), "########0.00")
                                    STotal = Val(STotal) + Val(dr(6))
                                    Ctr5 = Val(Ctr5) + Val(dr(6))
                                    Ctr = Ctr + 1
                                Next
                                dt.Dispose()
                                ' A TOTAL row is added only for groups with more than one item.
                                ' For a single item, the running raw material total goes in column
                                ' 7 of that item row instead.
                                If Ctr > 1 Then
                                    dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                                    dr(0) = "TOTAL"
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:B")
                                    dr(3) = Format(Val(Diff), "########0.00")
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":3:B")
                                    dr(5) = Format(Val(Avggt), "########0.00")
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":5:B")
                                    dr(6) = Format(Val(STotal), "########0.00")
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":6:B")
                                    ' Ctr5 carries over from earlier groups, so column 7 shows the
                                    ' cumulative raw material cost up to and including this group.
                                    dr(7) = Format(Val(Ctr5), "########0.00")
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":7:B")
                                Else
                                    dr(7) = Format(Val(Ctr5), "########0.00")
                                    RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":7:B")
                                End If
                            End If
                            P = P + 1
                        End While
                        ' RAW TOTAL appears only when more than one group had products. It gets no
                        ' style entry, so it is shown in the plain font.
                        If Ctr2 > 1 Then
                            dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                            dr(0) = "RAW TOTAL"
                            dr(3) = Format(Val(Ctr3), "########0.00")
                            dr(5) = Format(Val(Ctr4), "########0.00")
                            dr(6) = Format(Val(Ctr5), "########0.00")
                            dr(7) = Format(Val(Ctr5), "########0.00")
                        End If
                        Ctr = 0
                        Ctr2 = 0
                        ' Other charges are batchtabledetail3 rows whose Pno matches
                        ' ProdCharge.Sno, and the charge amount is stored in Quantity.
                        qry3 = "Select ProdCharge.Sname As Name , batchtabledetail3.Quantity As Amount From batchtabledetail3 INNER JOIN ProdCharge On " & _
                                  "batchtabledetail3.Pno = ProdCharge.Sno Where ltrim(rtrim(batchtabledetail3.batchtablename)) = ?"
                        da.SelectCommand = New OleDbCommand(qry3, cn)
                        da.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(common.SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
                        dt = New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            Dim Totalcharg As Double
                            Totalcharg = 0
                            dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                            dr(0) = "OTHER CHARGES"
                            RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:B")
                            For Frt = 0 To dt.Rows.Count - 1
                                dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                                dr(0) = dt.Rows(Frt)("Name")
                                dr(6) = Format(dt.Rows(Frt)("Amount"), "########0.00")
                                Totalcharg = Val(Totalcharg) + Val(dr(6))
                                Ctr = Ctr + 1
                            Next
                            ' The charges TOTAL row, and with it the overall cost in column 7
                            ' (charges plus Ctr5), appears only when there is more than one
                            ' charge.
                            If Ctr > 1 Then
                                dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                                dr(0) = "TOTAL"
                                RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":0:B")
                                dr(6) = Format(Val(Totalcharg), "########0.00")
                                RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":6:B")
                                Dim Total As Double
                                Total = Val(Totalcharg) + Val(Ctr5)
                                dr(7) = Format(Val(Total), "########0.00")
                                RTProtocolArray.Add((dtMain.Rows.Count - 1).ToString & ":7:B")
                            End If
                        End If
                        ' A blank row separates one batch from the next.
                        dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
                    End If
                End If
                dt.Dispose()
            End If
        Next
        dr = dtMain.NewRow() : dtMain.Rows.Add(dr)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Styles can only be applied after binding, because grid rows exist only once DataSource
        ' is set. Chr(58) is ":". This method produces only the "Y" and "B" codes.
        For K As Integer = 0 To RTProtocolArray.Count - 1
            Dim splitted() As String
            Dim strval As String
            Dim rowno As Integer
            Dim colno As Integer
            strval = RTProtocolArray.Item(K).ToString
            splitted = strval.Split(Chr(58))
            rowno = Val(splitted(0))
            colno = Val(splitted(1))
            If splitted(2) = "BY" Then
                fntd = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowno).Cells(colno).Style.font = fntd
                myform.dg.Rows(rowno).Cells(colno).Style.backcolor = Color.Yellow
            ElseIf splitted(2) = "B" Then
                fntd = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowno).Cells(colno).Style.font = fntd
            ElseIf splitted(2) = "Y" Then
                myform.dg.Rows(rowno).Cells(colno).Style.backcolor = Color.Yellow
            ElseIf splitted(2) = "I" Then
                fntd = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rowno).Cells(colno).Style.font = fntd
            End If
        Next
        JK_CloseProgressbar()
        dtMain.Dispose()
        dt.Dispose()
        dt2.Dispose()
        Finally
            cn.Close()
        End Try
    End Sub
End Class
