Imports System.Data.OleDb
Imports GaldaNex.common

Partial Public Class ReportEssMfg

    Public Function SK_ProductStockReportGroupWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' Any failing statement is skipped and the next one runs. The early exits after a
        ' cancelled dialog return Nothing instead of the ListDictionary.
        On Error Resume Next
        pmsConnectionString = constring
        Dim Acon As New System.Data.OleDb.OleDbConnection
        pmsOpenConnection(Acon)
        Dim Ret As New System.Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim CancelReport As Boolean = False
        JK_ModCommonForAll.Sk_CallDateDialog(CancelReport)
        If CancelReport = True Then Acon.Close() : Exit Function

        ' The displayed dates come from cdt1 and cdt2, not from the parameters. cddt1 and cddt2
        ' are only passed on to ar_ProductStockReportGroupWise.
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim RepType As String
        Dim x1 As String = ""
        ' InStr is 1-based, so the zero-based index x2 + 17 lands just after the 18-character
        ' "Database Password=".
        Dim x2 As Integer = InStr(constring, "Database Password=")
        If x2 > 0 Then
            x1 = constring.Substring(x2 + 17)
        End If

        RepType = Acon.DataSource.Substring(Acon.DataSource.LastIndexOf("\") + 1)
        ' Example: a data source file "pmsmX.mdb" gives RepType "pmsmX.mdb", and the result is
        ' "pmsx.mdb".
        Dim PmsOneC As String = "pms" + RepType.ToUpper.Replace("PMSM", "").ToLower

        Dim ModName As String
        Dim ModNameDesc As String
        Dim MODTFileName As String
        Dim ModuleCaption As String
        Dim Modtstr As String
        Dim FilterFldList As String
        Dim GrpFldwidth As String
        Dim GrpNoLines As String
        Dim FilterFldListDtl As String
        Dim GrpFldwidthDtl As String
        Dim GrpNoLinesDtl As String
        Dim DtlNoLines As String
        Dim RepTitle As String
        ModName = "|SL|Distribution,Transferout"
        ModNameDesc = "Select"
        MODTFileName = "300"
        ModuleCaption = "1"
        ' This names a second database inline with its password, so group names are read from that
        ' file's Product table.
        Modtstr = "Select Distinct Groupname As Grp From [; PWD=" & x1 & ";DATABASE=" & PmsOneC & "].Product"
        FilterFldList = "Group Name"
        GrpFldwidth = "300"
        GrpNoLines = "1"
        FilterFldListDtl = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        GrpFldwidthDtl = "Select"
        GrpNoLinesDtl = "300"
        DtlNoLines = "1"
        RepTitle = "Select Invoice Type Group Rate Wise Report"
        JK_ModCusparty.JK_LoadCusparty(ModName, 1, ModNameDesc, MODTFileName, ModuleCaption, 1, Acon, 0, "", "Including Processing In/Out Detail", Modtstr, 0, FilterFldList, GrpFldwidth, GrpNoLines, 1, Acon, FilterFldListDtl, 1, GrpFldwidthDtl, GrpNoLinesDtl, DtlNoLines, 2, Acon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, RepTitle)
        If SK_FrmCusparty.JK_Close = True Then Acon.Close() : Exit Function
        Dim RptType As Object
        ' Both rows ticked or neither ticked gives 3. Only the first row gives 1, and only the
        ' second gives 2.
        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            If SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
                RptType = 3
            Else
                RptType = 1
            End If
        ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
            RptType = 2
        Else
            RptType = 3
        End If
        Dim GrupFindRpt As String = ""
        Dim IncludeSubGroup As Object
        Dim SubGroupOption As Object
        Dim ReportTable As Object
        IncludeSubGroup = 0
        ' If at least one group is ticked, only ticked groups are used. If none is ticked, every
        ' listed group is taken.
        For SI1 As Integer = 0 To SK_FrmCusparty.DataGridView2.Rows.Count - 1
            If SK_FrmCusparty.DataGridView2.Rows(SI1).Cells(0).Value = True Then
                IncludeSubGroup = 5
                Exit For
            End If
        Next
        For SI1 As Integer = 0 To SK_FrmCusparty.DataGridView2.Rows.Count - 1
            If IncludeSubGroup = 0 Or SK_FrmCusparty.DataGridView2.Rows(SI1).Cells(0).Value = True Then
                If GrupFindRpt = "" Then
                    ' This builds a quoted, comma-separated list, for example 'A','B'.
                    GrupFindRpt = "'" & Replace(SK_FrmCusparty.DataGridView2.Rows(SI1).Cells(1).Value, "'", "''") & "'"
                Else
                    GrupFindRpt = GrupFindRpt & "," & "'" & Replace(SK_FrmCusparty.DataGridView2.Rows(SI1).Cells(1).Value, "'", "''") & "'"
                End If
            End If
        Next
        Dim DynamicReportStr As Object
        Dim ExtraRate As Object
        ExtraRate = 0
        ' Ticked rates are used. If none is ticked, the loop below joins every rate.
        For SI1 As Integer = 0 To SK_FrmCusparty.DataGridView3.Rows.Count - 1
            If SK_FrmCusparty.DataGridView3.Rows(SI1).Cells(0).Value = True Then
                If DynamicReportStr = "" Then
                    DynamicReportStr = SK_FrmCusparty.DataGridView3.Rows(SI1).Cells(2).Value
                Else
                    DynamicReportStr = DynamicReportStr & "," & SK_FrmCusparty.DataGridView3.Rows(SI1).Cells(2).Value
                End If
                ExtraRate = 1
            End If
        Next
        If ExtraRate = 0 Then
            For SI1 As Integer = 0 To SK_FrmCusparty.DataGridView3.Rows.Count - 1
                If DynamicReportStr = "" Then
                    DynamicReportStr = SK_FrmCusparty.DataGridView3.Rows(SI1).Cells(2).Value
                Else
                    DynamicReportStr = DynamicReportStr & "," & SK_FrmCusparty.DataGridView3.Rows(SI1).Cells(2).Value
                End If
            Next
        End If
        Dim IncludeUpto As Object
        IncludeUpto = 0
        If SK_FrmCusparty.Check1.Checked = True Then IncludeUpto = 1
        ' Codes 1 to 6 follow the order of the rate names in FilterFldListDtl: purchase, sale,
        ' trade, inst, net, MRP.
        If DynamicReportStr = 1 Then
            DynamicReportStr = "First(Stock.Purchaserate)"
        ElseIf DynamicReportStr = 2 Then
            DynamicReportStr = "First(Stock.SaleRate)"
        ElseIf DynamicReportStr = 3 Then
            DynamicReportStr = "First(Stock.Traderate)"
        ElseIf DynamicReportStr = 4 Then
            DynamicReportStr = "First(Stock.InstRate)"
        ElseIf DynamicReportStr = 5 Then
            DynamicReportStr = "First(Stock.NetRate)"
        ElseIf DynamicReportStr = 6 Then
            DynamicReportStr = "First(Stock.Mrp)"
        End If
        ' This pushes one history entry. Slots 0 to 10 hold what is needed to run the report
        ' again.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Stock-Stock Group Wise|PMS|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(RptType)
        dispRecord(DispStack, 8) = GrupFindRpt
        dispRecord(DispStack, 9) = CStr(SubGroupOption)
        dispRecord(DispStack, 10) = CStr(DynamicReportStr)
        ar_ProductStockReportGroupWise(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, RptType, GrupFindRpt, SubGroupOption, DynamicReportStr, ReportTable, LoginOperator, "", "", 0)
        Ret.Clear()
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1".
        Ret.Add("1", DispStack)
        Ret.Add("2", dispRecord)
        Acon.Close()
        Return Ret
    End Function
End Class
