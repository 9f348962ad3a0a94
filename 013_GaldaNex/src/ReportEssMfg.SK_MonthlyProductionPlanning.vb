Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Partial Public Class ReportEssMfg

#Region "MONTHLY PRODUCTION PLANNING"

    ''' <summary>
    ''' Returns Nothing when either dialog is closed or no types exist in the range; otherwise a
    ''' dictionary whose key "1" holds the new stack depth and key "2" the history array.
    ''' </summary>
    Function SK_MonthlyProductionPlanning(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        pmsConnectionString = constring
        Dim sel_Sql As Object
        Dim cn As New OleDb.OleDbConnection
        pmsOpenConnection(cn)
        Dim RetVal As New Collections.Specialized.ListDictionary
        ' The grid is unbound first, since rows of a bound DataGridView cannot be cleared.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim cmd As OleDb.OleDbCommand
        Dim dstmp As New DataTable
        Dim sqlstr, ItemNameList As String
        Dim JK_Close As Boolean = False
        Sk_CallDateDialog(JK_Close)
        If JK_Close = True Then cn.Close() : Return sel_Sql

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim RPT_Name As Object
        Dim tbl_Names As Object, beg_col As Object, fld_name As Object, UseReportDateSelection As Object
        tbl_Names = "Select Distinct Protocolname As Sname From PrPlanning Where Prplanning.Pdate Between #" _
        & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Order By Protocolname"
        fld_name = "Select TYPE"
        beg_col = "500" : UseReportDateSelection = "1" : RPT_Name = "Select Production Type Report"
        JK_LoadCusparty(tbl_Names, 0, fld_name, beg_col, UseReportDateSelection, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, RPT_Name)
        If SK_FrmCusparty.JK_Close = True Then cn.Close() : Return sel_Sql
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then cn.Close() : Return sel_Sql

        ItemNameList = ""
        Dim Chk_YN As Object
        Chk_YN = 0
        ' This pass only checks whether any row is ticked; if none is, every listed type is used
        ' below.
        For cntr As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(cntr).Cells(0).Value = True Then
                Chk_YN = 5
                Exit For
            End If
        Next


        For cntr As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If Chk_YN = 0 Or SK_FrmCusparty.DataGridView1.Rows(cntr).Cells(0).Value = True Then
                If ItemNameList = "" Then
                    ' Quotes are doubled and each name wrapped, so A and O'Neil give
                    ' 'A','O''Neil', ready for an IN list.
                    ItemNameList = "'" & Convert.ToString(SK_FrmCusparty.DataGridView1.Rows(cntr).Cells(1).Value).Replace("'", "''") & "'"
                Else
                    ItemNameList = ItemNameList & ",'" & Convert.ToString(SK_FrmCusparty.DataGridView1.Rows(cntr).Cells(1).Value).Replace("'", "''") & "'"
                End If
            End If
        Next
        ' DispStack is passed ByVal, so the caller sees the new depth only through the returned
        ' dictionary.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production Planning-Monthly Planning" & "|PMS|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = ItemNameList

        ' The history entry is stored before loading, so it exists even if the load fails.
        MonthlyProductionPlanning(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, ItemNameList, dstmp, LoginOperator, "", "", 0)

        RetVal.Clear()
        RetVal.Add("1", DispStack)
        RetVal.Add("2", dispRecord)
        cn.Close()
        Return RetVal
    End Function
#End Region

End Class
