Imports VB = Microsoft.VisualBasic
Imports PriroliaFunctions.PriroliaModule
Imports System.Data
Imports System.Data.OleDb
Imports ADODB
Imports DataTable = System.Data.DataTable
Imports System.Drawing
Imports System.Drawing.Printing

Imports PmsEssEntryMNet4v2.EssMain
Imports PmsEssEntryMNet4v2.ModNewReports
Imports PmsEssEntryMNet4v2.ModBill
Imports PmsEssEntryMNet4v2.ModMfgRs
Partial Public Class ReportEssMfg
    Public Sub ar_PlanningRegister(ByVal myform As Object, ByVal constring As String,
    ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)

        On Error Resume Next
        Dim cnt2 As New OleDbConnection
        cnt2.ConnectionString = constring
        cnt2.Open()
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
        Dim sqlstring As String
        Dim da As New OleDbDataAdapter
        Dim dr As DataRow
        Dim ds3Console As New DataTable

        Dim totrecs As Int32
        Dim j, i, cnt As Int32
        Dim s As String
        Dim bt As Font
        Dim cst As New ArrayList

        Dim blnAnyOnePrinted As Boolean

        Dim RegMandatory As Boolean
        Dim CSTMandatory As Boolean

        Dim RetVal As Integer
        Dim WSTMandatory As Boolean
        Dim ImportMandatory As Boolean
        Dim rd As OleDbDataReader

        Dim b4wherecondition, WhereCondition As String

        Dim PrimaryGroup = "|SL|Not Completed,Completed,Both"
        Dim HeaderCaption = "Select TYPE"
        Dim HeaderWidth = "200"
        Dim DefaultSelection = "1"
        Dim ReportTitle As String
        ReportTitle = "Select Production Type Report"

        JK_LoadCusparty(PrimaryGroup, 1, HeaderCaption, HeaderWidth, DefaultSelection, 2, cnt2, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, ReportTitle)

        If SK_FrmCusparty.JK_Close Then cnt2.Close() : Exit Sub
        ' A single row means the list has no choices to pick from.
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then cnt2.Close() : Exit Sub ' if no accounts then exit
        ' Rows 0, 1 and 2 of the selection grid follow the order in PrimaryGroup: Not Completed,
        ' Completed, Both. If no row is checked, varaccind stays 0.
        Dim varaccind As Integer
        ' this is to find which is check. so not consider cellclick or key down event as they have extra checks 
        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            varaccind = 0
        ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
            varaccind = 1
        ElseIf SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
            varaccind = 2
        End If

        Dim L1 = JK_ShowProgressbar("Planning Register", "Preparing...", myform)

        Dim dbPwd As String
        Dim i1 As Integer
        i1 = InStr(constring, "Database Password=")
        If i1 > 0 Then
            dbPwd = constring.Substring(i1 + 17)
        End If

        Dim DcName, CName As String
        DcName = cnt2.DataSource
        CName = DcName.Substring(DcName.LastIndexOf("\") + 1)
        Dim truecompanyname As String
        ' The company name is taken from the file name in the data source. For example,
        ' "...\PMSMABC" gives CName "PMSMABC", which becomes "pmsabc".
        truecompanyname = "pms" & CName.ToUpper.Replace("PMSM", "").ToLower

        'if completed=0 then not done and if completed=-1 then dont show means done
        If varaccind = 0 Then
            ' Date literals inside # are written month first as MM/dd/yy. The on-screen caption
            ' uses dd/MM/yy instead.
            sqlstring = "Select prplanning.sno,prplanning.sdate,prplanning.pdate,prplanning.protocolname ,prplanning.batchsize,prplanning.completed from [prplanning]" & _
                        " where pdate between #" & Format(cdt1, "MM/dd/yy") & "# And #" & Format(cdt2, "MM/dd/yy") & "# And completed=0 order by pdate,sno"
            da.SelectCommand = New OleDbCommand(sqlstring, cnt2)
        ElseIf varaccind = 1 Then
            sqlstring = "Select prplanning.sno,prplanning.sdate,prplanning.pdate,prplanning.protocolname ,prplanning.batchsize,prplanning.completed from [prplanning]" & _
                        " where pdate between #" & Format(cdt1, "MM/dd/yy") & "# And #" & Format(cdt2, "MM/dd/yy") & "# And completed=-1 order by pdate,sno"
            da.SelectCommand = New OleDbCommand(sqlstring, cnt2)
        ElseIf varaccind = 2 Then
            sqlstring = "Select prplanning.sno,prplanning.sdate,prplanning.pdate,prplanning.protocolname ,prplanning.batchsize,prplanning.completed from [prplanning]" & _
            " where pdate between #" & Format(cdt1, "MM/dd/yy") & "# And #" & Format(cdt2, "MM/dd/yy") & "# order by pdate,sno"
            da.SelectCommand = New OleDbCommand(sqlstring, cnt2)
        End If

        Err.Clear()
        da.Fill(ds3Console)
        If Err.Number <> 0 Then MsgBox(Err.Description) : JK_CloseProgressbar() : cnt2.Close() : Exit Sub

        totrecs = ds3Console.Rows.Count

        dtMain = Nothing
        dtMain = New System.Data.DataTable
        dtMain.Columns.Add(New System.Data.DataColumn("S NO", GetType(String)))
        dtMain.Columns.Add(New System.Data.DataColumn("S Date", GetType(String)))
        dtMain.Columns.Add(New System.Data.DataColumn("PLANNING Date", GetType(String)))
        dtMain.Columns.Add(New System.Data.DataColumn("PROTOCOL", GetType(String)))
        dtMain.Columns.Add(New System.Data.DataColumn("BATCH SIZE", GetType(String)))
        dtMain.Columns.Add(New System.Data.DataColumn("COMPLETED", GetType(String)))

        myform.lblGSTR.Text = "Planning Register From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Production Planning"
        myform.show()

        Dim totqty, totvalue As Double
        If Val(totrecs) > 0 Then
            For i = 0 To ds3Console.Rows.Count - 1
                ' A True return ends the report here, before dtMain is bound to the grid.
                If JK_ReSetProgressbar("Planning Register", "Preparing...") = True Then cnt2.Close() : Exit Sub

                dr = dtMain.NewRow()
                dtMain.Rows.Add(dr)
                j = dtMain.Rows.Count - 1
                ' This counts batches, one per row. It does not add up batch sizes.
                totqty = totqty + 1

                dr(0) = ds3Console.Rows(i).Item("SNO")
                If Not IsDBNull(ds3Console.Rows(i).Item("SDATE")) Then dr(1) = Format(ds3Console.Rows(i).Item("SDATE"), "dd/MM/yyyy")
                If Not IsDBNull(ds3Console.Rows(i).Item("pdate")) Then dr(2) = Format(ds3Console.Rows(i).Item("pdate"), "dd/MM/yyyy")
                dr(3) = ds3Console.Rows(i).Item("protocolname")
                dr(4) = ds3Console.Rows(i).Item("batchsize")
                ' Completed is stored as 0 or -1. Any nonzero value shows as "Yes".
                If ds3Console.Rows(i).Item("completed") = 0 Then dr(5) = "No" Else dr(5) = "Yes"

                j = j + 1
            Next
            ' One blank row separates the batches from the total row. dr is left pointing at the
            ' second new row, so the total is written there.
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            j = dtMain.Rows.Count - 2

            dr(0) = "TOTAL : "
            ' Each cst entry is "row:column:style", applied to the grid cells once dtMain is
            ' bound. With 3 batches, rows 0 to 2 hold data, row 3 is blank and row 4 is the total,
            ' so this adds "4:0:Y" for a yellow background.
            cst.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":" & "Y")
            ' This cell gets the count of batches, not a date, even though the column is "S Date".
            dr(1) = totqty
            cst.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")

        Else
            ' When no batches match, one blank row is added and no total row or highlight is set.
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
        End If

        myform.dg.DataSource() = Nothing

        myform.dg.DataSource() = dtMain

        myform.dg.Columns(0).Width = 80
        myform.dg.Columns(1).Width = 100

        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(3).Width = 200
        myform.dg.Columns(4).Width = 80
        myform.dg.Columns(5).Width = 80

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Only the batch size column is right-aligned, and its header is aligned to match.
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        ' This loop must run after the DataSource is set, because grid rows only exist once dtMain
        ' is bound.
        For n As Integer = 0 To cst.Count - 1
            Dim Total() As String = cst(n).ToString.Split(":")
            Dim r As Integer = Val(Total(0))
            Dim c As Integer = Val(Total(1))
            If Total(2) = "BY" Then
                bt = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r).Cells(c).Style.font = bt
                myform.dg.Rows(r).Cells(c).Style.backcolor = Color.Yellow
            ElseIf Total(2) = "B" Then
                bt = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r).Cells(c).Style.font = bt
            ElseIf Total(2) = "Y" Then
                myform.dg.Rows(r).Cells(c).Style.backcolor = Color.Yellow
            ElseIf Total(2) = "I" Then
                bt = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(r).Cells(c).Style.font = bt

            End If
        Next

        dr = dtMain.NewRow()
        dtMain.Rows.Add(dr)


        JK_CloseProgressbar()


        dtMain.Dispose()
        da.Dispose()
        ds3Console.Dispose()
        cnt2.Close()
    End Sub


End Class
