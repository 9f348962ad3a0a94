Imports GaldaNex.common
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class ReportEssMfg


    Public Function StockReconciliationGroupGroupSummary_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any runtime error is skipped and execution continues with the next statement, so a
        ' failing dialog or query does not stop the function before it returns.
        On Error Resume Next
        pmsConnectionString = constring
        Dim TxtFilters, AllinoneSQLWithFilterAndSort As Object
        Dim jk_cnn As New OleDb.OleDbConnection
        pmsOpenConnection(jk_cnn)
        Dim conversionfactor As Object
        Dim Str1, Str2, Str3, FoundPos As String
        Dim Str_SMDt1 As String
        Dim Str_SMDt2 As String
        Dim RetDs As Object
        Dim da As New OleDbDataAdapter
        Dim Str_ProcessedBy_Company_OPYr As Object
        Dim FrmObj As Windows.Forms.Form
        Dim FlagForParticular_First_Or_OneOnly As Boolean = False
        Dim RecordRetMain As New Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Call Sk_CallDateDialog(FlagForParticular_First_Or_OneOnly)
        ' The date dialog was cancelled, so the function returns Nothing and the display stack is
        ' left unchanged.
        If FlagForParticular_First_Or_OneOnly = True Then jk_cnn.Close() : Return Nothing
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim dbPassword As String = "", ComDbName, TempBuf, CompShortName As String
        Dim FoundAt As Integer
        FoundAt = InStr(constring, "Database Password=")
        If FoundAt > 0 Then
            ' InStr is 1-based and "Database Password=" is 18 characters long, so a 0-based start
            ' of FoundAt + 17 is the first character after "=". Everything to the end of constring
            ' becomes the password.
            dbPassword = constring.Substring(FoundAt + 17)
        End If
        TempBuf = jk_cnn.DataSource
        CompShortName = TempBuf.Substring(TempBuf.LastIndexOf("\") + 1)
        ' For example, a data source of C:\data\PMSM01 gives CompShortName "PMSM01" and ComDbName
        ' "pms01".
        ComDbName = "pms" & ((CompShortName.ToUpper.Replace("PMSM", "")).ToLower)
        Dim GrpName As String
        GrpName = LTrim(RTrim(myform.Combo1.text))
        Dim StockTillDate As String
        Dim stk_tilldate_BcCode As Object
        Dim ColHead As Object
        Dim Sstring As Object
        Dim VMA As Object
        Dim VKEYD As Object
        Dim VNAME As Object

        ' ------------------------------------------
        '   group
        ' ------------------------------------------

        Sstring = "SELECT [group].groupname,[group].gno FROM " & "[; PWD=" & dbPassword & ";" & "DATABASE=" & ComDbName & "]" & ".[group] ORDER BY groupname"
        VMA = "Select"
        VKEYD = "300"
        VNAME = "1"
        Dim PrintHead As Object
        PrintHead = "Group Selection"
        Call JK_LoadCusparty(Sstring, 0, VMA, VKEYD, VNAME, 2, jk_cnn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, PrintHead)
        ' Closing the group dialog ends the function with Nothing returned and no stack entry.
        If SK_FrmCusparty.JK_Close = True Then
            jk_cnn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then jk_cnn.Close() : Exit Function
        ' ColHead stays 0 when no group is ticked, and the next loop then includes every listed
        ' group.
        ColHead = 0
        For X% = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(X%).Cells(0).Value = True Then
                ColHead = 5
                Exit For
            End If
        Next
        For X% = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If ColHead = 0 Or SK_FrmCusparty.DataGridView1.Rows(X%).Cells(0).Value = True Then
                ' This builds a quoted, comma-separated list from column 1, for example 'A','B'.
                If StockTillDate = "" Then
                    StockTillDate = "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(X%).Cells(1).Value, "'", "''") & "'"
                Else
                    StockTillDate = StockTillDate & "," & "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(X%).Cells(1).Value, "'", "''") & "'"
                End If
            End If
        Next

        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            stk_tilldate_BcCode = 1
        End If
        ''------------------------------------------------------------------------------
        ' ------------------------------------------
        '   Process By Report (For selecting Rate type)
        ' ------------------------------------------

        Sstring = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        VMA = "Select"
        VKEYD = "300"
        VNAME = "1"
        Dim VMA1 As Object
        Dim VKEYD1 As Object
        Dim VNAME1 As Object
        VMA1 = "Select"
        VKEYD1 = "300"
        VNAME1 = "1"

        Dim ReportRateWise As Object
        Dim PrintHead1 As Object
        PrintHead1 = "Op./Cl. Amt. Without Free"
        ReportRateWise = "Select Rate Wise Op/Cl Amt Report"
        Call JK_LoadCusparty(Sstring, 1, VMA, VKEYD, VNAME, 2, jk_cnn, 0, "", "", PrintHead1, 1, VMA1, VKEYD1, VNAME1, 1, jk_cnn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, ReportRateWise)
        If SK_FrmCusparty.JK_Close = True Then
            jk_cnn.Close()
            Exit Function
        End If

        ' ----------------------------------------------------
        '          BILLCODE
        'for adding bill type
        Dim Dim_stk_tilldate_BcCode As Object
        Dim Dim_stk_tilldate_BIllType As Object
        ' The first ticked rate row wins. If no row is ticked, the rate falls back to 0, the
        ' purchase rate.
        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            Dim_stk_tilldate_BcCode = 0 '"PURCHASE RATE"
        ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True  ''multirate displyed  
            Dim_stk_tilldate_BcCode = 1 '"SALE RATE"
        ElseIf SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
            Dim_stk_tilldate_BcCode = 2 ' "TRADE RATE"
        ElseIf SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then
            Dim_stk_tilldate_BcCode = 3 '  "INST RATE"
        ElseIf SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then
            Dim_stk_tilldate_BcCode = 4 ' "NET RATE"
        ElseIf SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then
            Dim_stk_tilldate_BcCode = 5 ' "MRP RATE"

        Else
            Dim_stk_tilldate_BcCode = 0 '"PURCHASE RATE"
        End If
        ' ---------------------------------------------------------
        '          WITH_FREE
        If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            Dim_stk_tilldate_BIllType = 1
        Else
            Dim_stk_tilldate_BIllType = 0
        End If


        ' DispStack is passed ByVal, so the caller sees the new index only through key "1" of the
        ' returned dictionary. Writes to dispRecord, an array, are visible to the caller.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Sales & Stock Statement-Group-Group Summary" & "|PMS|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        Call ar_StockReconciliationGroupGroupSummary_Mfg(myform, constring, StockTillDate, P_Dt1, P_Dt2, cddt1, cddt2, RetDs, LoginOperator, "", "", 0)
        RecordRetMain.Clear()
        ' Key "1" holds the new stack index and key "2" holds the record array.
        RecordRetMain.Add("1", DispStack) : RecordRetMain.Add("2", dispRecord)
        jk_cnn.Close()
        Return RecordRetMain
    End Function


End Class
