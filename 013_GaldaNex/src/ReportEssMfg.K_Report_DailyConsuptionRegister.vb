Imports System.Collections.Specialized
Imports System.Data.OleDb
Imports GaldaNex.Common
Partial Public Class ReportEssMfg

    Public Function K_Report_DailyConsuptionRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, _
                                   ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, _
                                   ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", _
                                   Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        ' Any failing statement is skipped and the next one runs, so a failed step leaves the
        ' report partly built instead of stopping it.
        On Error Resume Next
        pmsConnectionString = constring

        Dim dtMain As Object
        Dim oconn As New OleDbConnection
        Dim dss As ListDictionary

        pmsOpenConnection(oconn)
        dss = New ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim blnSetDateRange As Boolean = False
        ' The dialog sets the flag; True means the report is not built and the function returns
        ' Nothing.
        Sk_CallDateDialog(blnSetDateRange)
        If blnSetDateRange = True Then oconn.Close() : Exit Function
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        DispStack = DispStack + 1
        ' Column 0 holds pipe-separated fields: the title, "PMS" and 3.
        dispRecord(DispStack, 0) = "Daily Consumption Register|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_DailyConsuptionRegister(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dtMain, LoginOperator)
        dss.Clear()
        ' Key "1" carries the stack depth and key "2" the record array back to the caller.
        dss.Add("1", DispStack)
        dss.Add("2", dispRecord)
        oconn.Close()
        Return dss
    End Function

    Public Sub ar_DailyConsuptionRegister(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, _
                                    ByVal cddt2 As Date, ByVal dtMain As System.Data.DataTable, ByVal LoginOperator As String, _
                                    Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim lclscmd As String
        Dim Ocn As New OleDbConnection
        Ocn.ConnectionString = constring
        Ocn.Open()
        Dim tcoln As System.Data.DataColumn = Nothing
        Dim rw As System.Data.DataRow
        Dim dtgeninfo As New System.Data.DataTable
        Dim dsdtotal As Double
        Dim dadet As New System.Data.OleDb.OleDbDataAdapter
        Dim lnth As Integer
        Dim dtlength As Integer
        Dim drow As System.Drawing.Font

        myform.lblGSTR.Text = "Daily Consumption Register " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Daily Consumption Register"
        myform.show()


        ' OleDb binds ? placeholders by position, not by name, so the two date parameters must be
        ' added in this order.
        lclscmd = "select DailyConsuptiondmwater.* from DailyConsuptiondmwater" & " where dateofuse" & " between ? and ? order by dateofuse,sno"

        dadet.SelectCommand = New System.Data.OleDb.OleDbCommand(lclscmd, Ocn)
        ' Date drops the time part, so both bounds fall at midnight.
        dadet.SelectCommand.Parameters.Add("@dt1", OleDbType.Date).Value = cdt1.Date
        dadet.SelectCommand.Parameters.Add("@dt2", OleDbType.Date).Value = cdt2.Date
        dadet.Fill(dtgeninfo)

        dtlength = dtgeninfo.Rows.Count

        dtMain = Nothing
        dtMain = New System.Data.DataTable
        dtMain.Columns.Add(New DataColumn("S NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF USE", GetType(String)))


        JK_ShowProgressbar("Daily Consumption Register", "Preparing...", myform, 0, 0, "")


        Dim dtacid As New System.Data.DataTable
        Dim groupcode As New ArrayList
        Dim acgrp As String
        Dim itm As Integer
        Dim jtm As Integer
        Dim rows As Integer

        itm = 0

        ' A blank first row sits above the data, so the first entry is grid row 1.
        rw = dtMain.NewRow()
        dtMain.Rows.Add(rw)


        If Val(dtlength) > 0 Then

            If JK_ReSetProgressbar("Daily Consumption Register", "Preparing...", 0, 0, "", -1) = True Then dtMain.Dispose() : dadet.Dispose() : dtgeninfo.Dispose() : Ocn.Close() : Exit Sub

            ' Each distinct washing name in the range becomes its own column, sorted by name,
            ' between DATE OF USE and the final TOTAL USED column.
            lclscmd = "SELECT DISTINCT (Washing.Washingname) From DailyConsuptiondmwaterDetail, Washing WHERE DailyConsuptiondmwaterDetail.sno" & " in(select DailyConsuptiondmwater.sno from DailyConsuptiondmwater" & " where dateofuse" & " between ? and ?) and DailyConsuptiondmwaterDetail.Washingfor=Washing.sno order by Washing.Washingname"
            dadet.SelectCommand = New System.Data.OleDb.OleDbCommand(lclscmd, Ocn)
            dadet.SelectCommand.Parameters.Add("@dt1", OleDbType.Date).Value = cdt1.Date
            dadet.SelectCommand.Parameters.Add("@dt2", OleDbType.Date).Value = cdt2.Date
            dadet.Fill(dtacid)
            dtlength = 0
            dtlength = dtacid.Rows.Count

            If dtlength > 0 Then

                For lnth = 0 To dtacid.Rows.Count - 1
                    tcoln = New DataColumn(dtacid.Rows(lnth)(0).ToString, GetType(String))
                    dtMain.Columns.Add(tcoln)
                Next
                dtacid.Dispose()

            End If
            tcoln = New DataColumn("TOTAL USED", GetType(String))
            dtMain.Columns.Add(tcoln)

            For lnth = 0 To dtgeninfo.Rows.Count - 1

                If JK_ReSetProgressbar("Daily Consumption Register", "Preparing...", 0, 0, "", -1) = True Then dtMain.Dispose() : dadet.Dispose() : dtgeninfo.Dispose() : Ocn.Close() : Exit Sub
                rw = dtMain.NewRow()
                dtMain.Rows.Add(rw)
                itm = dtMain.Rows.Count - 1
                ' This counts entries, not quantity. Three entries print as "Total :  3".
                dsdtotal = dsdtotal + 1

                rw(0) = dtgeninfo.Rows(lnth)("sno")
                rw(1) = (Format(dtgeninfo.Rows(lnth)("dateofuse"), "dd/MM/yyyy"))

                ' The last column is TOTAL USED.
                rw(dtMain.Columns.Count - 1) = (dtgeninfo.Rows(lnth)("Total"))

                lclscmd = "SELECT DISTINCT (Washing.Washingname),quantity From DailyConsuptiondmwaterDetail, Washing WHERE " & "DailyConsuptiondmwaterDetail.sno = ?" & " and DailyConsuptiondmwaterDetail.Washingfor=Washing.sno ORDER BY Washing.Washingname"
                dadet.SelectCommand = New System.Data.OleDb.OleDbCommand(lclscmd, Ocn)
                dadet.SelectCommand.Parameters.AddWithValue("@sno", dtgeninfo.Rows(lnth)("sno"))
                ' The table is reused for every entry, so the previous entry's rows must be
                ' cleared first.
                dtacid.Clear()
                dadet.Fill(dtacid)
                dtlength = 0
                dtlength = dtacid.Rows.Count

                If dtlength > 0 Then

                    For jtm = 0 To dtacid.Rows.Count - 1
                        ' The search starts at 2 to pass over S NO and DATE OF USE. Names are
                        ' compared case-insensitively.
                        For rows = 2 To dtMain.Columns.Count - 1
                            With dtacid.Rows(jtm)
                                If UCase(dtMain.Columns(rows).ColumnName) = UCase(.Item(0)) Then
                                    rw(rows) = dtacid.Rows(jtm)("quantity")
                                    ' Only the first matching column is filled; the loop then
                                    ' moves to the next detail row.
                                    GoTo skipnext
                                End If
                            End With
                        Next
skipnext:
                    Next
                End If
            Next
            rw = dtMain.NewRow()
            dtMain.Rows.Add(rw)
            rw(0) = "Total :  " & dsdtotal
            groupcode.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":" & "B")

            ' This adds an empty spacer row, then the TOTAL(USED) row.
            rw = dtMain.NewRow()
            dtMain.Rows.Add(rw)
            rw = dtMain.NewRow()
            dtMain.Rows.Add(rw)
            rw(0) = "TOTAL(USED)"
            ' This sums the Total column over all entries. Totals of 150 and 250 give "400".
            acgrp = dtgeninfo.Compute("Sum(total)", String.Empty).ToString()

            rw(1) = acgrp


            groupcode.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":" & "BY")
            groupcode.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "BY")

            rw = dtMain.NewRow()
            dtMain.Rows.Add(rw)

        Else
            ' With no entries, the grid shows two blank rows under S NO and DATE OF USE.
            rw = dtMain.NewRow()
            dtMain.Rows.Add(rw)


        End If

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain

        myform.dg.Columns(0).Width = 120
        myform.dg.Columns(1).Width = 120
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        For lnth = 2 To dtMain.Columns.Count - 1
            myform.dg.Columns(lnth).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' Row numbers were taken from dtMain.Rows.Count, so they match grid rows while the grid
        ' shows dtMain in its own order.
        For itm = 0 To groupcode.Count - 1

            Dim drarr() As String
            Dim r As Integer
            Dim c As Integer
            drarr = groupcode.Item(itm).ToString.Split(":"c)
            r = Val(drarr(0))
            c = Val(drarr(1))
            If drarr(2) = "BY" Then

                drow = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r).Cells(c).Style.font = drow
                myform.dg.Rows(r).Cells(c).Style.backcolor = Color.Yellow

            ElseIf drarr(2) = "B" Then

                drow = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r).Cells(c).Style.font = drow

            ElseIf drarr(2) = "Y" Then

                myform.dg.Rows(r).Cells(c).Style.backcolor = Color.Yellow

            ElseIf drarr(2) = "I" Then

                drow = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(r).Cells(c).Style.font = drow
            End If

        Next
        JK_CloseProgressbar()
        dtMain.Dispose()
        dadet.Dispose()
        dtgeninfo.Dispose()
        Ocn.Close()
    End Sub

End Class
