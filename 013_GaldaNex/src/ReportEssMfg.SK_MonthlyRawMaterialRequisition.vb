Imports System.Data.OleDb
Imports System.Collections.Specialized
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GaldaNex.JK_ModLabels
Partial Public Class ReportEssMfg

    Public Function SK_MonthlyRawMaterialRequisition(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        pmsConnectionString = constring
        Dim AllDt1 As Object
        Dim AllDt2 As Object
        Dim TMonthDt As Object
        Dim Itmes_No As Object
        Dim Itmes_Range As Object
        Dim Dissplace As Object
        Dim sSqLDt As Object
        Dim Company_Wise As Object
        Dim Range_Width As Object
        Dim Range_Space As Object
        Dim ReportName As Object
        Dim OnlySname As Object
        Dim Opt_Checked As Object
        Dim AllRange As Object
        Dim QuerySt As Object
        Dim SelRange As Object
        Dim dbs As New OleDbConnection
        pmsOpenConnection(dbs)
        Dim DialogResult As New ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim Ad1 As New OleDbDataAdapter
        Dim dr_Range As DataRow
        Dim Dt_Record As New DataTable
        Dim Dt_Recordd As New DataTable
        Dim Data_userLog As New DataTable
        Dim blnCdParam As Boolean = False

        Call Sk_CallDateDialog(blnCdParam)
        If blnCdParam Then dbs.Close() : Exit Function
        ' The report dates come from cdt1 and cdt2 as set by the date dialog, not from the cddt1
        ' and cddt2 parameters.
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        AllDt1 = DateSerial(Year(cdt1), Month(cdt1), 1)
        AllDt2 = cdt2

        ' Each pass adds one "MMM yy" name and steps a month from the first of the start month,
        ' so 15 Jan 24 to 10 Mar 24 gives "Jan 24,Feb 24,Mar 24".
        Do While CDate(AllDt1) <= CDate(AllDt2)

            If TMonthDt = "" Then
                TMonthDt = Format(AllDt1, "MMM yy")
            Else
                TMonthDt = TMonthDt & "," & Format(AllDt1, "MMM yy")
            End If
            AllDt1 = DateAdd("m", 1, CDate(AllDt1))
        Loop

        Itmes_No = "Months Name"
        Itmes_Range = "200"
        Dissplace = "1"
        sSqLDt = "|SL|GROUP WISE,COMPANY WISE"
        Company_Wise = "Select Type"
        Range_Width = "200"
        Range_Space = "1"
        ReportName = "Month / Group or Company Wise Report"
        JK_LoadCusparty(TMonthDt, 1, Itmes_No, Itmes_Range, Dissplace, 1, dbs, 0, "", "", sSqLDt, 1, Company_Wise, Range_Width, Range_Space, 2, dbs, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, ReportName)
        If SK_FrmCusparty.JK_Close = True Then dbs.Close() : Exit Function
        If SK_FrmCusparty.DataGridView1.Rows.Count = 0 Then dbs.Close() : Exit Function


        Dim ccount As Object = 0
        For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            ' Only ticked rows are used. If none are ticked, the loop below takes every row, so an
            ' empty selection means all rows.
            If SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                If OnlySname = "" Then
                    ' Single quotes are doubled so each name stays a valid SQL string literal in
                    ' the IN list.
                    OnlySname = "'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                Else
                    OnlySname = OnlySname & ",'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                End If
                ' Any nonzero value only marks that at least one row was ticked.
                ccount = 5
            End If
        Next
        If ccount = 0 Then
            For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                If OnlySname = "" Then
                    OnlySname = "'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                Else
                    OnlySname = OnlySname & ",'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                End If
            Next
        End If


        ' If both options are ticked, the company view wins. If neither is ticked, no list is
        ' rebuilt and the range dialog shows the month names again.
        If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            Opt_Checked = 1
        End If
        If SK_FrmCusparty.DataGridView2.Rows(1).Cells(0).Value = True Then
            Opt_Checked = 2
        End If


        ' The month names from the first dialog are matched against Sdate formatted the same way,
        ' so both formats must stay in step.
        Dim QueryStr As Object = "Select Distinct Rqtabledetail.Pno1 As Pno1 From Rqtable INNER JOIN Rqtabledetail On Rqtable.Sno = Rqtabledetail.Sno Where Format(Rqtable.Sdate,'MMM YY') In (" & OnlySname & ")"
        Ad1.SelectCommand = New OleDbCommand(QueryStr, dbs)
        Ad1.Fill(Dt_Record)
        For i2 As Integer = 0 To Dt_Record.Rows.Count - 1
            ' The part numbers are joined without quotes because the next queries compare them
            ' with Val(Pno1).
            If AllRange = Nothing Then
                AllRange = Dt_Record.Rows(i2).Item("Pno1")
            Else
                AllRange = AllRange & "," & Dt_Record.Rows(i2).Item("Pno1")
            End If
        Next

        If (Opt_Checked = 1) Then
            QuerySt = "Select Distinct groupname As Sname From Product Where Val(Pno1) In (" & AllRange & ") Order By Groupname"
            Ad1.SelectCommand = New OleDbCommand(QuerySt, dbs)
            Dt_Record = New DataTable
            Ad1.Fill(Dt_Record)
            ' The month list variable is reused to hold the group or company names offered in the
            ' range dialog.
            TMonthDt = ""
            For Each dr_Range In Dt_Record.Rows
                If TMonthDt = "" Then
                    TMonthDt = dr_Range.Item(0)
                Else
                    TMonthDt = TMonthDt & "," & dr_Range.Item(0)
                End If
            Next
        ElseIf (Opt_Checked = 2) Then
            QuerySt = "Select Distinct Party.Pname As Sname From Product INNER JOIN Party On Product.Company = Party.Pcode Where Val(Product.Pno1) In (" & AllRange & ") Order By Party.Pname"
            Ad1.SelectCommand = New OleDbCommand(QuerySt, dbs)
            Dt_Record = New DataTable
            Ad1.Fill(Dt_Record)
            TMonthDt = ""
            For Each dr_Range In Dt_Record.Rows
                If TMonthDt = "" Then
                    TMonthDt = dr_Range.Item(0)
                Else
                    TMonthDt = TMonthDt & "," & dr_Range.Item(0)
                End If
            Next
        End If




        Itmes_No = "Product Type"
        Itmes_Range = "200"
        ReportName = "Select The Range"

        JK_LoadCusparty(TMonthDt, 1, Itmes_No, Itmes_Range, Dissplace, 1, dbs, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, ReportName)
        If SK_FrmCusparty.JK_Close = True Then dbs.Close() : Exit Function
        ' The empty-grid check comes before the progress bar, so an empty range list never
        ' opens it.
        If SK_FrmCusparty.DataGridView1.Rows.Count = 0 Then dbs.Close() : Exit Function
        JK_ShowProgressbar("Requisition Material  [Monthly] Report", "Preparing...", myform, 0, 0, "")
        ccount = 0
        For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                If SelRange = "" Then
                    SelRange = "'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                Else
                    SelRange = SelRange & ",'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                End If
                ccount = 5
            End If
        Next
        If ccount = 0 Then
            For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                If SelRange = "" Then
                    SelRange = "'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                Else
                    SelRange = SelRange & ",'" & Replace(CStr(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value), "'", "''") & "'"
                End If
            Next
        End If

        ' The report takes the next slot in the stack, and the row stores what is needed to reopen
        ' it: title, form, connection and both date forms.
        DispStack += 1
        dispRecord(DispStack, 0) = "Production-Requisition Material [Monthly]" & "|" & "PMS" & "|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        Call MonthlyRawMaterialRequisition(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, Data_userLog, LoginOperator, CInt(Opt_Checked), CStr(AllRange), CStr(SelRange), CStr(OnlySname), "", "", 0)

        ' The caller reads the new stack position under key "1" and the updated record array under
        ' key "2".
        DialogResult.Clear()
        DialogResult.Add("1", DispStack)
        DialogResult.Add("2", dispRecord)
        dbs.Close()
        Return DialogResult
    End Function

End Class
