Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports GaldaNex.common
Partial Public Class ReportEssMfg


    Function RejectionPriceList(ByRef myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, _
               ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal dispRecord(,) As Object, _
               ByVal LoginOperator As String, _
                        Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", _
                        Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object

        ' With Resume Next, any failing step is skipped and execution goes on. A failed product
        ' query ends the report with a message.
        On Error Resume Next

        pmsConnectionString = constring

        Dim dtMain

        Dim myconnection As New OleDb.OleDbConnection
        pmsOpenConnection(myconnection)

        Dim myparam As New Collections.Specialized.ListDictionary

        With myform
            .dg.DataSource = Nothing
            .dg.Rows.Clear()
            .dg.Columns.Clear()
        End With

        myform.lblGSTR.text = ""

        ' Pushes this report onto the display stack. DispStack is passed ByVal, so the caller gets
        ' the new depth back under key "1" of the returned dictionary.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production-Rejection Price List|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
        dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
        dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
        dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)

        Call ar_RejectionPriceList(myform, constring, JK_ModCommonForAll.P_Dt1, JK_ModCommonForAll.P_Dt2, cddt1, cddt2, dtMain, LoginOperator, "")

        myparam.Clear()
        myparam.Add("1", DispStack)
        myparam.Add("2", dispRecord)

        myconnection.Close()
        Return myparam


    End Function
    Sub ar_RejectionPriceList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                      ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", _
                                      Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)


        On Error Resume Next


        Dim myconnection As OleDb.OleDbConnection
        Dim dscmd As OleDbDataAdapter
        Dim Myrow As DataRow
        Dim dt As DataTable
        Dim recCount As Integer
        Dim headerFont As System.Drawing.Font
        Dim arrMainTotalRows As New ArrayList
        Dim rw As Integer
        Dim colm As Integer
        Dim qrystr As String
        Dim i As Integer, FileMain As String


        myconnection = New OleDbConnection
        myconnection.ConnectionString = constring
        myconnection.Open()
        dscmd = New System.Data.OleDb.OleDbDataAdapter
        dt = New DataTable

        Dim pwd As String = ""
        Dim cnt1 As Integer = InStr(constring, "Database Password=")
        ' InStr is 1-based and the key is 18 characters long, so cnt1+17 is the first character
        ' after it. Everything after the key, to the end of the string, becomes pwd.
        If cnt1 > 0 Then pwd = constring.Substring(cnt1 + 17)

        FileMain = myconnection.DataSource.Substring(myconnection.DataSource.LastIndexOf("\") + 1)
        ' For example, "C:\d\pmsmabc.mdb" gives "pmsmabc.mdb", then "ABC.MDB", then "pmsabc.mdb".
        ' Replace removes every "PMSM", not just a leading one.
        Dim appfilemain As String = "pms" & FileMain.ToUpper.Replace("PMSM", "").ToLower
        qrystr = "select pno1,pname,pack1,pack2,instrate from [; PWD=" & pwd & ";DATABASE=" & appfilemain & _
         "].product where saleable=true order by pname"
        dscmd.SelectCommand = New OleDbCommand(qrystr, myconnection)
        dscmd.Fill(dt)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Rejection Price List")
            dscmd.Dispose()
            dt.Dispose()
            myconnection.Close()
            Exit Sub
        End If
        myform.text = "Production-Rejection Price List"

        myform.lblGSTR.text = "Rejection Price List"

        dtMain = Nothing
        dtMain = New System.Data.DataTable
        With myform
            .dg.DataSource = Nothing
            .dg.Rows.Clear()
            .dg.Columns.Clear()
        End With

        dtMain.Columns.Add(New DataColumn("No.", GetType(System.String)))                '0
        dtMain.Columns.Add(New DataColumn("Name", GetType(System.String)))               '1
        dtMain.Columns.Add(New DataColumn("Packing", GetType(System.String)))            '2
        dtMain.Columns.Add(New DataColumn("Rej. Rate", GetType(System.String)))          '3


        JK_ShowProgressbar("Rejection Price List", "Preparing...", myform, 0, 0, "")
        recCount = 0
        ' A blank row is added first. Each pass fills the current row, then appends a fresh blank
        ' one, so one empty row always follows the last product.
        Myrow = dtMain.NewRow()
        dtMain.Rows.Add(Myrow)

        For i = 0 To dt.Rows.Count - 1
            ' If this returns True, the sub stops before the grid is bound.
            If JK_ReSetProgressbar("Rejection Price List", "Preparing...", 0, 0, "", -1) = True Then
                dtMain.Dispose()
                dscmd.Dispose()
                dt.Dispose()
                myconnection.Close()
                Exit Sub
            End If
            Myrow(0) = dt.Rows(i)("pno1")
            Myrow(1) = dt.Rows(i)("pname")
            ' Str puts a leading space before positive numbers, hence the trims. For example, 12
            ' and 10 give "12 * 10".
            Myrow(2) = LTrim(RTrim(Str(dt.Rows(i)("pack1")))) & " * " & LTrim(RTrim(Str(dt.Rows(i)("pack2"))))
            ' Always at least one whole digit and two decimals. For example, 5 gives "5.00".
            Myrow(3) = Format(dt.Rows(i)("instrate"), "#######0.00")
            Myrow = dtMain.NewRow()
            dtMain.Rows.Add(Myrow)
            recCount = recCount + 1
        Next

        ' The total goes in a second new row, leaving a blank row between the products and the
        ' total. With no products the rows are blank, then "Total - 0", then blank.
        Myrow = dtMain.NewRow()
        dtMain.Rows.Add(Myrow)
        Myrow(1) = "Total - " & LTrim(RTrim(Str(recCount)))

        ' Each entry is "row:column:style". Count-1 is the total row's index, and "Y" marks only
        ' the name cell yellow. This assumes grid rows keep the table's order.
        arrMainTotalRows.Add(dtMain.Rows.Count - 1 & ":1" & ":Y")

        Myrow = dtMain.NewRow()
        dtMain.Rows.Add(Myrow)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain

        ' These indexes follow the column order added above.
        myform.dg.Columns(0).Width = 60
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(2).Width = 80
        myform.dg.Columns(3).Width = 100

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        For i = 0 To arrMainTotalRows.Count - 1
            Dim str() = arrMainTotalRows.Item(i).ToString.Split(":")
            rw = Val(str(0))
            colm = Val(str(1))
            If str(2) = "BY" Then
                headerFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rw).Cells(colm).Style.font = headerFont
                myform.dg.Rows(rw).Cells(colm).Style.backcolor = Color.Yellow
            ElseIf str(2) = "B" Then
                headerFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rw).Cells(colm).Style.font = headerFont
            ElseIf str(2) = "Y" Then
                myform.dg.Rows(rw).Cells(colm).Style.backcolor = Color.Yellow
            ElseIf str(2) = "I" Then
                headerFont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rw).Cells(colm).Style.font = headerFont
            End If
        Next

        JK_CloseProgressbar()

        dtMain.Dispose()

        dscmd.Dispose()
        dt.Dispose()
        myconnection.Close()

    End Sub


End Class
