Imports System.Data.OleDb
Imports GaldaNex.JK_ModCommonForAll
Imports GaldaNex.common
Imports GaldaNex.JK_ModColorCodeJalriLix
Imports GaldaNex.JK_Modprogress

Partial Public Class ReportEssMfg

#Region "OtherWashingMasterList"

    Sub OtherWashingMasterList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failure, such as the open or a missing "sno" column, jumps to the next statement.
        ' The grid may then be partial, but the progress bar is still closed.
        On Error Resume Next

        Dim con6 As New OleDbConnection
        con6.ConnectionString = constring
        con6.Open()

        Dim ss, ss1, ss2, ss3, ss4, ss5, ss6, ss7, ss8, ss9, ss10, ss11, ss12, ss13, ss14, ss15, ss16, ss17, ss18, ss19, ss20, ss21, ss22, ss23 As String
        Dim cmd As New OleDbDataAdapter
        Dim rMain As DataRow
        Dim dtM As New DataTable
        Dim fnt As Font

        Dim colorCodeArrLists As New ArrayList

        Dim SkVST2, SkVBY2, SkVCF2, SkVOS2, SkVGST As Double

        myform.lblGSTR.Text = "Washing Master List "
        myform.text = "Washing Master List"

        myform.show()
        rMain = dtMain.NewRow()
        dtMain.Rows.Add(rMain)
        ss = "select * from washing "
        cmd.SelectCommand = New OleDbCommand(ss, con6)
        dtM = New DataTable
        cmd.Fill(dtM)
        Dim cnt4 As Integer = dtM.Rows.Count

        ' From here dtMain is a new local table bound to the grid. The blank row added above stays
        ' in the caller's table.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("S NO", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("WASHING NAME", GetType(System.String)))

        JK_ShowProgressbar("WASHING MASTER", "Preparing...", myform, 0, 0)

        Dim Rowind As Integer
        Dim ColIndx As Integer
        For Each r1 As DataRow In dtM.Rows

            rMain = dtMain.NewRow()
            dtMain.Rows.Add(rMain)
            rMain(0) = r1("sno")
            rMain(1) = r1("Washingname")
        Next

        rMain = dtMain.NewRow()
        dtMain.Rows.Add(rMain)
        rMain = dtMain.NewRow()
        dtMain.Rows.Add(rMain)
        rMain(1) = "TOTAL:- " & dtM.Rows.Count
        ' Count - 1 is taken right after the total row is added, so it points at that row. It must
        ' stay before the trailing row below. With 3 washing rows: data 0-2, blank 3, total 4,
        ' giving "4:1:BY".
        colorCodeArrLists.Add((dtMain.Rows.Count - 1).ToString & ":" & "1:BY")

        rMain = dtMain.NewRow()
        dtMain.Rows.Add(rMain) 'close the grid


        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 70
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        For Jrr As Integer = 0 To colorCodeArrLists.Count - 1
            Dim strArrs As String()
            strArrs = colorCodeArrLists(Jrr).ToString.Split(New Char() {":"c})
            Rowind = Val(strArrs(0))
            ColIndx = Val(strArrs(1))

            If strArrs(2) = "BY" Then
                fnt = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Rowind).Cells(ColIndx).Style.font = fnt
                myform.dg.Rows(Rowind).Cells(ColIndx).Style.backcolor = Color.Yellow
            ElseIf strArrs(2) = "B" Then
                fnt = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Rowind).Cells(ColIndx).Style.font = fnt
            ElseIf strArrs(2) = "Y" Then
                myform.dg.Rows(Rowind).Cells(ColIndx).Style.backcolor = Color.Yellow
            ElseIf strArrs(2) = "I" Then
                fnt = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(Rowind).Cells(ColIndx).Style.font = fnt
            End If
        Next

        JK_CloseProgressbar()

        dtMain.Dispose()
        cmd.Dispose()
        dtM.Dispose()
        con6.Close()
    End Sub

#End Region


#Region "K_Report_DailyMFGRegister"

    Public Function K_Report_DailyMFGRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "")
        On Error Resume Next

        pmsConnectionString = constring

        Dim dtMain As Object

        Dim cn As New OleDbConnection
        pmsOpenConnection(cn)

        Dim col As New Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim resflg As Boolean = False
        Call Sk_CallDateDialog(resflg)
        ' Exits before the stack is touched, returning Nothing.
        If resflg = True Then
            cn.Close()
            Exit Function
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed ByVal, so the caller only sees the new depth through key "1" of the
        ' result. It must stay within dispRecord's first bound.
        DispStack += 1
        ' Slot 0 holds "title|PMS|3"; slots 1-6 hold what is needed to rerun the report.
        dispRecord(DispStack, 0) = "Daily Mfg Register" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_DailyMFGRegister(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dtMain, LoginOperator)

        col.Clear()
        col.Add("1", DispStack)
        col.Add("2", dispRecord)

        cn.Close()
        Return col
    End Function

#End Region


End Class
