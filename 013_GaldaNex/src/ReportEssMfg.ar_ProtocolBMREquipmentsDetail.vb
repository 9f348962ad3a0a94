Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class ReportEssMfg

    Public Sub ar_ProtocolBMREquipmentsDetail(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, _
                                     ByVal P_Dt2 As String, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, _
                                     ByVal dtMain As DataTable, ByVal LoginOperator As String, _
                                     Optional ByVal RptMenuPath As String = "", _
                                     Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With On Error Resume Next, any statement that fails is skipped and execution carries on
        ' with the next one, so later steps may run on partial data.
        On Error Resume Next
        Dim con As New OleDb.OleDbConnection
        con.ConnectionString = constring
        con.Open()
        Dim sql As String
        Dim I, rowcnt As Integer
        Dim da As New OleDbDataAdapter
        Dim dr As DataRow
        Dim dt As New DataTable
        Dim Sqlstring, CF1, Title As String
        Dim HAlign As String
        Dim ft As Font
        Dim BoldList As New ArrayList
        Dim [Rem], Rem1, Rem2, Rem3, Rem4, Rem5, Rem6, Rem7, Rem8, Rem9, Rem10 As String
        Dim Protocol, P1, PrevProtocol As String
        Dim total As Integer
        Dim neweq As Integer
        Dim ProtocolParams As New List(Of String)

        [Rem] = ""
        Rem1 = ""
        Rem2 = ""
        Rem3 = ""
        Rem4 = ""
        Rem5 = ""
        Rem6 = ""
        Rem7 = ""
        Rem8 = ""
        Rem9 = ""
        Rem10 = ""

        ' This uses the same joins as the detail query, so only protocols with at least one
        ' equipment row linked to Eqmaster are offered.
        Sqlstring = "SELECT Distinct BMREq.Protocolname As Protocol " _
                    & "FROM BMREq INNER JOIN (BMREqdetail INNER JOIN " _
                    & "Eqmaster ON BMREqdetail.Equipment = Eqmaster.Sno) ON " _
                    & "BMREq.Sno = BMREqdetail.Sno Order By BMREq.Protocolname"
        CF1 = " Protocol Name"

        Title = "200"
        HAlign = "1"
        JK_LoadCusparty(Sqlstring, 0, CF1, _
                  Title, HAlign, 1, _
                  con, 1, "", _
                  "", "", 0, _
                  "", "", _
                  "", 0, Nothing, _
                  "", 0, "", _
                  "", "", 0, Nothing, _
                  "", 0, "", _
                  "", _
                  "", 0, Nothing, _
                  "", 0, 0, 0, _
                  0, 0, 0, 0, "Select The Range")

        If SK_FrmCusparty.JK_Close Then con.Close() : Exit Sub
        ' A picker grid with a single row is treated as having nothing to choose, and no report is
        ' built.
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then con.Close() : Exit Sub
        Dim selallcheck As Integer
        selallcheck = 0
        For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                selallcheck = 5
                Exit For
            End If
        Next
        For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1

            ' If no row in the picker is ticked, selallcheck stays 0 and every listed protocol
            ' goes into the report.
            If selallcheck = 0 Or SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                ' Builds one "?" placeholder per chosen protocol, in the same order as
                ' ProtocolParams. For example, three ticked rows give "?,?,?".
                If Protocol = "" Then
                    Protocol = "?"
                Else
                    Protocol = Protocol & ",?"
                End If
                ProtocolParams.Add(Convert.ToString(SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value))
            End If
        Next

        myform.lblGSTR.Text = "PROTOCOL BMR EQUIPMENTS DETAIL "
        myform.text = "PROTOCOL BMR EQUIPMENTS DETAIL"
        myform.show()

        ' dtMain is passed ByVal, so replacing it here does not change the caller's reference.
        dtMain = Nothing
        dtMain = New DataTable
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()


        dtMain.Columns.Add(New DataColumn("PROTOCOL NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("EQUIPMENTS", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DESCRIPTION", GetType(String)))


        JK_ShowProgressbar("PROTOCOL BMR EQUIPMENTS DETAIL", "Preparing...", myform)


        sql = "SELECT BMREq.Protocolname As Protocol," _
        & " Eqmaster.Name As Equipment, BMREq.Remarks As [Rem]," _
        & " BMREq.Remarks1 As Rem1, BMREq.Remarks2 As Rem2, BMREq.Remarks3 As Rem3," _
        & " BMREq.Remarks4 As Rem4, BMREq.Remarks5 As Rem5, BMREq.Remarks6 As Rem6," _
        & " BMREq.Remarks7 As Rem7, BMREq.Remarks8 As Rem8, BMREq.Remarks9 As Rem9," _
        & " BMREq.Remarks10 As Rem10, Eqmaster.[Description] As [Desc] " _
        & " FROM BMREq INNER JOIN (BMREqdetail INNER JOIN Eqmaster ON BMREqdetail.Equipment = Eqmaster.Sno) ON" _
        & " BMREq.Sno = BMREqdetail.Sno " _
        & " Where BMREq.Protocolname In (" & Protocol _
        & ") Order By BMREq.Protocolname"

        da.SelectCommand = New OleDb.OleDbCommand(sql, con)
        ' OLE DB binds "?" parameters by position, not by name, so they must be added in the same
        ' order the placeholders were built.
        For Each ProtocolValue As String In ProtocolParams
            da.SelectCommand.Parameters.AddWithValue("?", ProtocolValue)
        Next
        da.Fill(dt)
        rowcnt = dt.Rows.Count
        total = 0

        ' A blank first row is added before any data. Highlight indices are taken from
        ' dtMain.Rows.Count after each add, so they already include this row.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)

        If rowcnt > 0 Then
            For I = 0 To dt.Rows.Count - 1


                ' A True return ends the sub at once, before the grid is bound.
                If JK_ReSetProgressbar("PROTOCOL BMR EQUIPMENTS DETAIL", "Preparing...", 0, 0, "", -1) = True Then
                    da.Dispose()
                    con.Close()
                    Exit Sub
                End If

                P1 = dt.Rows(I).Item("Protocol")
                ' Grouping depends on the ORDER BY Protocolname in the query. All rows of one
                ' protocol must be adjacent, or its heading and totals would appear more than
                ' once.
                If P1 <> PrevProtocol Then
                    ' neweq is 0 before the first protocol, so no footer is written ahead of the
                    ' first heading. Later, this block closes the previous protocol before the new
                    ' heading.
                    If neweq > 0 Then
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr("PROTOCOL NAME") = "NO OF EQUIPMENTS"
                        dr("EQUIPMENTS") = neweq
                        BoldList.Add(dtMain.Rows.Count - 1 & ":0:B")
                        BoldList.Add(dtMain.Rows.Count - 1 & ":1:B")

                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr("PROTOCOL NAME") = "INSTRUCTIONS"
                        BoldList.Add(dtMain.Rows.Count - 1 & ":0:B")

                        ' The instructions shown here are the remark values held from the last row
                        ' of the previous protocol. Each value is rewritten on every row, so the
                        ' last row's values win.
                        If LTrim(RTrim([Rem])) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            ' Instruction numbers are fixed by the remark column, from Remarks as
                            ' 1 to Remarks10 as 11. Blank ones are skipped without renumbering, so
                            ' a protocol with only Remarks2 filled shows "3".
                            dr("PROTOCOL NAME") = "1"
                            dr("EQUIPMENTS") = [Rem]
                        End If
                        If LTrim(RTrim(Rem1)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "2"
                            dr("EQUIPMENTS") = Rem1
                        End If
                        If LTrim(RTrim(Rem2)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "3"
                            dr("EQUIPMENTS") = Rem2
                        End If
                        If LTrim(RTrim(Rem3)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "4"
                            dr("EQUIPMENTS") = Rem3
                        End If

                        If LTrim(RTrim(Rem4)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "5"
                            dr("EQUIPMENTS") = Rem4
                        End If
                        If LTrim(RTrim(Rem5)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "6"
                            dr("EQUIPMENTS") = Rem5
                        End If
                        If LTrim(RTrim(Rem6)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "7"
                            dr("EQUIPMENTS") = Rem6
                        End If
                        If LTrim(RTrim(Rem7)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "8"
                            dr("EQUIPMENTS") = Rem7
                        End If
                        If LTrim(RTrim(Rem8)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "9"
                            dr("EQUIPMENTS") = Rem8
                        End If
                        If LTrim(RTrim(Rem9)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "10"
                            dr("EQUIPMENTS") = Rem9
                        End If
                        If LTrim(RTrim(Rem10)) <> "" Then
                            dr = dtMain.NewRow
                            dtMain.Rows.Add(dr)
                            dr("PROTOCOL NAME") = "11"
                            dr("EQUIPMENTS") = Rem10
                        End If

                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    End If


                    ' Heading row for a new protocol; its name cell is marked for yellow
                    ' highlighting.
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)

                    dr(0) = dt.Rows(I).Item("Protocol")
                    BoldList.Add(dtMain.Rows.Count - 1 & ":0:Y")

                    neweq = 0
                End If
                PrevProtocol = dt.Rows(I).Item("Protocol")

                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                ' Serial number within the current protocol, starting at 1 after neweq is reset at
                ' each heading.
                dr(0) = neweq + 1
                ' DBNull values are skipped, so the equipment and description cells stay empty
                ' rather than failing the assignment.
                If Not IsDBNull(dt.Rows(I).Item("Equipment")) Then dr(1) = dt.Rows(I).Item("Equipment")
                If Not IsDBNull(dt.Rows(I).Item("Desc")) Then dr(2) = dt.Rows(I).Item("Desc")
                If Not IsDBNull(dt.Rows(I).Item("Rem")) Then [Rem] = dt.Rows(I).Item("Rem") Else [Rem] = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem1")) Then Rem1 = dt.Rows(I).Item("Rem1") Else Rem1 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem2")) Then Rem2 = dt.Rows(I).Item("Rem2") Else Rem2 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem3")) Then Rem3 = dt.Rows(I).Item("Rem3") Else Rem3 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem4")) Then Rem4 = dt.Rows(I).Item("Rem4") Else Rem4 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem5")) Then Rem5 = dt.Rows(I).Item("Rem5") Else Rem5 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem6")) Then Rem6 = dt.Rows(I).Item("Rem6") Else Rem6 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem7")) Then Rem7 = dt.Rows(I).Item("Rem7") Else Rem7 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem8")) Then Rem8 = dt.Rows(I).Item("Rem8") Else Rem8 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem9")) Then Rem9 = dt.Rows(I).Item("Rem9") Else Rem9 = ""
                If Not IsDBNull(dt.Rows(I).Item("Rem10")) Then Rem10 = dt.Rows(I).Item("Rem10") Else Rem10 = ""

                neweq = neweq + 1
                total = total + 1

            Next

            ' The loop writes a footer only when the protocol changes, so this block writes the
            ' count and instructions for the last protocol.
            If neweq > 0 Then
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr("PROTOCOL NAME") = "NO OF EQUIPMENTS"
                dr("EQUIPMENTS") = neweq
                BoldList.Add(dtMain.Rows.Count - 1 & ":0:B")
                BoldList.Add(dtMain.Rows.Count - 1 & ":1:B")

                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr("PROTOCOL NAME") = "INSTRUCTIONS"
                BoldList.Add(dtMain.Rows.Count - 1 & ":0:B")
                If LTrim(RTrim([Rem])) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "1"
                    dr("EQUIPMENTS") = [Rem]
                End If
                If LTrim(RTrim(Rem1)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "2"
                    dr("EQUIPMENTS") = Rem1
                End If
                If LTrim(RTrim(Rem2)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "3"
                    dr("EQUIPMENTS") = Rem2
                End If
                If LTrim(RTrim(Rem3)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "4"
                    dr("EQUIPMENTS") = Rem3
                End If

                If LTrim(RTrim(Rem4)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "5"
                    dr("EQUIPMENTS") = Rem4
                End If
                If LTrim(RTrim(Rem5)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "6"
                    dr("EQUIPMENTS") = Rem5
                End If
                If LTrim(RTrim(Rem6)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "7"
                    dr("EQUIPMENTS") = Rem6
                End If
                If LTrim(RTrim(Rem7)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "8"
                    dr("EQUIPMENTS") = Rem7
                End If
                If LTrim(RTrim(Rem8)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "9"
                    dr("EQUIPMENTS") = Rem8
                End If
                If LTrim(RTrim(Rem9)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "10"
                    dr("EQUIPMENTS") = Rem9
                End If
                If LTrim(RTrim(Rem10)) <> "" Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    dr("PROTOCOL NAME") = "11"
                    dr("EQUIPMENTS") = Rem10
                End If

                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
            End If

        End If
        dt.Dispose()

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Column indices 0 to 2 are the three columns added to dtMain above, in that order.
        myform.dg.Columns(0).Width = 180
        myform.dg.Columns(1).Width = 400
        myform.dg.Columns(2).Width = 300
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        For I = 0 To BoldList.Count - 1
            Dim hghl() As String
            Dim i1, i2 As Integer
            ' Val turns the row and column parts into integers. These indices are valid only while
            ' the grid shows dtMain rows in their original order.
            hghl = BoldList(I).ToString.Split(":")
            i1 = Val(hghl(0))
            i2 = Val(hghl(1))
            If hghl(2) = "BY" Then
                ft = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(i1).Cells(i2).Style.font = ft
                myform.dg.Rows(i1).Cells(i2).Style.backcolor = Color.Yellow

            ElseIf hghl(2) = "B" Then
                ft = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(i1).Cells(i2).Style.font = ft
            ElseIf hghl(2) = "Y" Then

                myform.dg.Rows(i1).Cells(i2).Style.backcolor = Color.Yellow
            ElseIf hghl(2) = "I" Then
                ft = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(i1).Cells(i2).Style.font = ft
            End If
        Next

        JK_CloseProgressbar()
        dtMain.Dispose()
        da.Dispose()
        con.Close()

    End Sub


End Class
