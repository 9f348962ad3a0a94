Imports System.Data.OleDb
Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Runs the date dialog, pushes this report onto the caller's display stack and fills the grid.
    ''' Returns a ListDictionary with key "1" holding the new stack depth and key "2" holding
    ''' dispRecord. If the dialog is cancelled, nothing is returned.
    ''' </summary>
    Function SK_ReleaseOrderRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next

        Dim MyTb As New DataTable

        pmsConnectionString = constring
        Dim MyCn As New OleDbConnection
        pmsOpenConnection(MyCn)

        Dim ht As New Collections.Specialized.ListDictionary

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        myform.lblGSTR.text = ""
        Dim Cancel As Boolean = False
        Sk_CallDateDialog(Cancel)
        If Cancel Then
            MyCn.Close()
            Exit Function
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed by value, so the caller sees the new depth only through key "1" of
        ' the result.
        DispStack += 1
        ' Slot layout: 0 menu path, 1 form, 2 connection string, 3-4 date strings, 5-6 dates.
        dispRecord(DispStack, 0) = "Release Order Register" & "|" & "PMS" & "|" & DLookup("Menutype", "MenuMaster", "ModuleName='Release Order Register'")  'rpt menupath
        dispRecord(DispStack, 1) = myform  ''rpt form name
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2

        ar_ReleaseOrderRegisterSeriesWise(myform, constring, P_Dt1, P_Dt2, cdt1, cdt2, MyTb, LoginOperator)
        ht.Clear()
        ht.Add("1", DispStack)
        ht.Add("2", dispRecord)
        MyCn.Close()
        Return ht

    End Function

    Sub ar_ReleaseOrderRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim MyCn As New OleDbConnection
        MyCn.ConnectionString = constring
        MyCn.Open()

        Dim SqlQry As String

        Dim MyCmd As New OleDbDataAdapter
        Dim Ro As DataRow
        Dim MyTb As New DataTable
        Dim MyTb1 As New DataTable
        Dim tfont As Font
        Dim arr As New ArrayList
        Dim cntr As Integer = 0
        Dim i As Integer
        Dim mtgrp As String
        Dim pmtgrp As String
        Dim gullakTotal1 As Integer = 0
        Dim rno As Integer
        Dim pmc_str As String = "SELECT Sname From Rordertype Order By Sname"
        Dim ctstr, ct1 As String
        Dim ctVals As New ArrayList
        Dim tstr1 As String = "1"
        Dim postr As String = "200"
        Dim titlestr As String = "Select Type"
        Dim mtit As Object = "Invoice Type Selection"
        Call JK_LoadCusparty(pmc_str, 0, titlestr, postr, tstr1, 1, MyCn, False, "", "", "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, False, False, False, False, False, False, mtit)
        If SK_FrmCusparty.JK_Close = True Then MyCn.Close() : Exit Sub
        ' A series list with only one grid row ends the report here.
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then
            MyCn.Close()
            Exit Sub
        End If
        ' ctstr stays 0 only when no series row is ticked.
        ctstr = 0
        For rw As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(rw).Cells(0).Value = True Then
                ctstr = 5
                Exit For
            End If
        Next
        For rw As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            ' When nothing is ticked, every listed series is included.
            If ctstr = 0 Or SK_FrmCusparty.DataGridView1.Rows(rw).Cells(0).Value = True Then
                ' ct1 gets one placeholder per chosen series. For example, three series give
                ' "?,?,?".
                If ct1 = "" Then
                    ct1 = "?"
                Else
                    ct1 = ct1 & ",?"
                End If
                ctVals.Add(SK_FrmCusparty.DataGridView1.Rows(rw).Cells(1).Value)
            End If
        Next
        dtMain = Nothing : dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("SERIES NAME/REF NO", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("DATE", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("ISLIP NO", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("R STANDARD", GetType(System.String)))

        myform.lblGSTR.Text = "REALEASE ORDER REGISTER From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "REALEASE ORDER REGISTER"

        myform.show()

        JK_ShowProgressbar("REALEASE ORDER REGISTER", "Preparing...", myform, 0, 0, "")
        SqlQry = "SELECT RorderType.Sname As Type, Rorder.Sno As Sno, Rorder.Sdate As Sdate, Rorder.Islip As Refno, Rorder.RStandard As Rstandard" & " FROM Rorder INNER JOIN RorderType ON Rorder.Type = RorderType.Sno" & " Where RorderType.Sname In (" & ct1 & ") And Rorder.Sdate Between ? And ? Order By RorderType.Sname,Rorder.sdate,Rorder.Sno"
        MyCmd.SelectCommand = New OleDbCommand(SqlQry, MyCn)
        ' OLE DB placeholders are positional. The series values must be added before the two dates
        ' to match the IN list coming before Between in SqlQry.
        For Each ctVal As Object In ctVals
            MyCmd.SelectCommand.Parameters.AddWithValue("?", ctVal)
        Next
        ' This reverses the "dd/MM/yyyy" format applied to the dates when they were stored.
        MyCmd.SelectCommand.Parameters.AddWithValue("?", Date.ParseExact(P_Dt1, "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture))
        MyCmd.SelectCommand.Parameters.AddWithValue("?", Date.ParseExact(P_Dt2, "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture))
        MyCmd.Fill(MyTb)

        rno = MyTb.Rows.Count
        cntr = 0
        Ro = dtMain.NewRow
        ' The grid always starts with one blank row.
        dtMain.Rows.Add(Ro)

        If rno > 0 Then
            For i = 0 To MyTb.Rows.Count - 1


                ' A True result ends the build before the grid is bound.
                If JK_ReSetProgressbar("REALEASE ORDER REGISTER", "Preparing...", 0, 0, "", -1) = True Then MyCn.Close() : Exit Sub

                mtgrp = MyTb.Rows(i)("Type")
                ' Rows arrive sorted by series name, so a change of name marks a new group. pmtgrp
                ' starts empty, so the first row opens the first group.
                If mtgrp <> pmtgrp Then
                    ' gullakTotal1 counts the rows in the current group. A blank separator goes in
                    ' before every group after the first.
                    If gullakTotal1 > 0 Then
                        Ro = dtMain.NewRow
                        dtMain.Rows.Add(Ro)
                    End If

                    Ro = dtMain.NewRow
                    dtMain.Rows.Add(Ro)
                    Ro.Item(0) = MyTb.Rows(i)("Type")
                    ' Style entries take the form "row:column:code". For example, "3:0:Y" gives
                    ' row 3, column 0 a yellow background. The row index assumes the grid keeps
                    ' dtMain's row order.
                    arr.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":Y")
                    gullakTotal1 = 0
                End If
                pmtgrp = MyTb.Rows(i)("Type")

                Ro = dtMain.NewRow
                dtMain.Rows.Add(Ro)
                Ro.Item(0) = MyTb.Rows(i)("Sno")
                Ro.Item(1) = Format(MyTb.Rows(i)("Sdate"), "dd/MM/yyyy")
                Ro.Item(2) = MyTb.Rows(i)("Refno")
                Ro.Item(3) = MyTb.Rows(i)("Rstandard")

                gullakTotal1 += 1
                cntr += 1
            Next
            ' Adds a closing blank row after the last group.
            If gullakTotal1 > 0 Then
                Ro = dtMain.NewRow
                dtMain.Rows.Add(Ro)
            End If
        End If

        MyTb.Dispose()
        MyTb1.Dispose()

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 140
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 70
        myform.dg.Columns(3).Width = 150

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        For Lrr1 As Integer = 0 To arr.Count - 1
            Dim Spl() As String = arr.Item(Lrr1).ToString.Split(":")
            Dim Lrr As Integer = Val(Spl(0))
            Dim Lrc As Integer = Val(Spl(1))
            ' Only "Y" entries are produced by this report. "BY" means bold on yellow, "B" bold,
            ' and "I" italic.
            If Spl(2) = "BY" Then '' Group Total
                tfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Lrr).Cells(Lrc).Style.font = tfont
                myform.dg.Rows(Lrr).Cells(Lrc).Style.backcolor = Color.Yellow
            ElseIf Spl(2) = "B" Then
                tfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Lrr).Cells(Lrc).Style.font = tfont
            ElseIf Spl(2) = "Y" Then
                myform.dg.Rows(Lrr).Cells(Lrc).Style.backcolor = Color.Yellow
            ElseIf Spl(2) = "I" Then
                tfont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(Lrr).Cells(Lrc).Style.font = tfont
            End If
        Next
        JK_CloseProgressbar()

        dtMain.Dispose()
        MyCmd.Dispose()
        MyTb.Dispose()
        MyCn.Close()
    End Sub


End Class
