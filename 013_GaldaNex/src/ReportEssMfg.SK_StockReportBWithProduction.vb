Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports GaldaNex.PmsMain

Partial Public Class ReportEssMfg


    ''' <summary>
    ''' Runs the stock-with-production report from two option dialogs. Returns a ListDictionary
    ''' where "1" is the new stack depth and "2" is the navigation record array. Returns Nothing
    ''' when the date dialog or an option dialog is cancelled.
    ''' </summary>
    Function SK_StockReportBWithProduction(ByVal myform As Object, ByVal constring As String, ByVal ADOStrcnn As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
    ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "") As Object
        ' With this, any failing statement is skipped and the function keeps running on whatever
        ' values were already set.
        On Error Resume Next
        common.pmsConnectionString = constring
        Dim ADOCn As New OleDb.OleDbConnection
        common.pmsOpenConnection(ADOCn)
        Dim RetData As New System.Collections.Specialized.ListDictionary

        ' The grid is cleared before any dialog is shown, so a cancelled run leaves it empty.
        myform.dg.DataSource() = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim da As New OleDb.OleDbDataAdapter
        Dim LateDir As Boolean = False
        Call JK_ModCommonForAll.Sk_CallDateDialog(LateDir)
        If LateDir = True Then ADOCn.Close() : Exit Function
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim TaxPG As String
        Dim GrpPara As String = ""
        Dim pmsSqlStr As String = ""
        Dim Company As Integer
        Dim GroupS As Integer
        Dim TaxPM As Integer
        Dim PS As Integer
        Dim mHeader As String = ""
        Dim Spara As String = ""
        Dim SecGrpPara As String = ""
        Dim Cgrp As String = ""
        Dim mHeader1 As String = ""
        Dim Spara1 As String = ""
        Dim SecGrpPara1 As String = ""
        Dim Cgrp1 As String = ""
        Dim mHeader2 As String = ""
        Dim Spara2 As String = ""
        Dim SecGrpPara2 As String = ""
        Dim Cgrp2 As String = ""
        Dim mHeader3 As String = ""
        Dim SecGrpPara3 As String = ""
        Dim Cgrp3 As String = ""
        Dim Prompt1 As String = ""
        Dim Spara3 As String = ""
        Dim Taxst As Integer
        Dim mnd As Integer
        Dim mst As Integer
        Dim PCode As String = ""
        Dim CPCode As String = ""
        Dim mStockFld As String = ""
        Dim StockFieldDispVal As String = ""
        Dim pWhereVal1 As String = ""
        Dim pWhereVal2 As String = ""
        Dim Rst As New DataTable
        Dim pmsFileName As String
        Dim CnsReg As String = ""
        Dim pmsDataName As String
        Dim i As Integer
        ' InStr is 1-based and Substring is 0-based, and the key is 18 characters long. If the key
        ' starts at position 10, the value starts at index 27 and runs to the end of the string.
        Dim PmsPos1 As Integer = InStr(constring, "Database Password=")
        If PmsPos1 > 0 Then
            CnsReg = constring.Substring(PmsPos1 + 17)
        End If
        pmsFileName = ADOCn.DataSource.Substring(ADOCn.DataSource.LastIndexOf("\") + 1)
        ' For example, a file "pmsm01.mdb" gives "PMSM01.MDB", then "01.MDB", and finally
        ' "pms01.mdb".
        pmsDataName = "pms" & pmsFileName.ToUpper.Replace("PMSM", "").ToLower

        mHeader = "|SL|SUMMARY REPORT, DETAIL REPORT"
        Spara = "SELELCT TYPE"
        SecGrpPara = "300"
        Cgrp = "1"
        mHeader1 = "|SL|COMPANY WISE, GROUP WISE"
        Spara1 = "SELECT TYPE"
        SecGrpPara1 = "300"
        Cgrp1 = "1"
        mHeader2 = "|SL|BATCH WISE, PRODUCT SUMMARY, COMPANY / GROUP SUMMARY"
        Spara2 = "SELECT TYPE"
        SecGrpPara2 = "3000"
        Cgrp2 = "1"
        mHeader3 = "|SL|TRANSACTED RATE,ON RATE"
        Spara3 = "SELECT TYPE"
        SecGrpPara3 = "3000"
        Cgrp3 = "1"
        Prompt1 = "Select Invoice Type Report"
        ' First dialog. Its four lists hold report type, company/group view, summary type and rate
        ' basis.
        Call JK_ModCusparty.JK_LoadCusparty(mHeader, 1, Spara, SecGrpPara, Cgrp, 2, ADOCn, 0, "", "", mHeader1, 1, Spara1, SecGrpPara1, Cgrp1, 2, ADOCn, mHeader2, 1, Spara2, SecGrpPara2, Cgrp2, 2, ADOCn, mHeader3, 1, Spara3, SecGrpPara3, Cgrp3, 2, ADOCn, "", 0, 0, 0, 0, 0, 0, 0, Prompt1)
        If common.SK_FrmCusparty.JK_Close = True Then ADOCn.Close() : Exit Function
        If common.SK_FrmCusparty.DataGridView1.RowCount = 0 Then ADOCn.Close() : Exit Function

        ' Every choice from the first dialog must be read before the second dialog, because the
        ' second dialog reloads the same four grids.
        If common.SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            Company = 1
        Else
            Company = 2
        End If
        If common.SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            GroupS = 1
        Else
            GroupS = 2
        End If
        ' The last ticked of the three rows wins. If none is ticked, TaxPM stays 0.
        If common.SK_FrmCusparty.DataGridView3.Rows(0).Cells(0).Value = True Then
            TaxPM = 1
        End If
        If common.SK_FrmCusparty.DataGridView3.Rows(1).Cells(0).Value = True Then
            TaxPM = 2
        End If
        If common.SK_FrmCusparty.DataGridView3.Rows(2).Cells(0).Value = True Then
            TaxPM = 3
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(0).Cells(0).Value = True Then
            PS = 1
        Else
            PS = 2
        End If

        Dim Rstgrp As New DataTable
        ' GroupS 1 is the company-wise choice and lists party names. GroupS 2 lists product group
        ' names.
        If GroupS = 1 Then
            ' The bracketed prefix is Jet SQL for reading a table from another database file,
            ' opened with its own password.
            pmsSqlStr = "Select Distinct Party.pname As Name From [; PWD=" & CnsReg & ";DATABASE=" & pmsDataName & "].Product INNER JOIN Party On Product.Company = Party.Pcode"
            da.SelectCommand = New OleDbCommand(pmsSqlStr, ADOCn)
            da.Fill(Rstgrp)
        ElseIf GroupS = 2 Then
            pmsSqlStr = "Select Distinct Groupname As Name From [; PWD=" & CnsReg & ";DATABASE=" & pmsDataName & "].Product Order By Groupname"
            da.SelectCommand = New OleDbCommand(pmsSqlStr, ADOCn)
            Rstgrp = New DataTable
            da.Fill(Rstgrp)
        End If

        ' The query text is passed as the first list's header, so the second dialog's first grid
        ' holds the companies or groups.
        mHeader = pmsSqlStr
        Spara = "SELELCT TYPE"
        SecGrpPara = "300"
        Cgrp = "1"
        mHeader1 = "Select Distinct Taxname From Taxplan Order By Taxname"
        Spara1 = "SELECT TYPE"
        SecGrpPara1 = "300"
        Cgrp1 = "1"
        mHeader2 = "FREE VALUE IN QTY, OP/CL WITHOUT FREE AMT,SHOW PRODUCT TOTAL"
        Spara2 = "SELECT TYPE"
        SecGrpPara2 = "3000"
        Cgrp2 = "1"
        mHeader3 = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE,MRP RATE"
        SecGrpPara3 = "3000"
        Cgrp3 = "1"
        Prompt1 = "Select Invoice Type Report"
        ' In this second dialog, grid 1 holds the names, grid 2 the tax names, grid 3 the three
        ' flags and grid 4 the rate basis.
        Call JK_ModCusparty.JK_LoadCusparty(mHeader, 0, Spara, SecGrpPara, Cgrp, 1, ADOCn, 0, "", "", mHeader1, 0, Spara1, SecGrpPara1, Cgrp1, 1, ADOCn, mHeader2, 1, Spara2, SecGrpPara2, Cgrp2, 1, ADOCn, mHeader3, 1, Spara3, SecGrpPara3, Cgrp3, 2, ADOCn, "", 0, 0, 0, 0, 0, 0, 0, Prompt1)
        If common.SK_FrmCusparty.JK_Close = True Then ADOCn.Close() : Exit Function

        If common.SK_FrmCusparty.DataGridView3.Rows(0).Cells(0).Value = True Then
            Taxst = 1
        Else
            Taxst = 0
        End If
        If common.SK_FrmCusparty.DataGridView3.Rows(1).Cells(0).Value = True Then
            mst = 1
        Else
            mst = 0
        End If
        ' mnd is read only for the first summary type; otherwise it stays 0.
        If TaxPM = 1 Then
            If common.SK_FrmCusparty.DataGridView3.Rows(2).Cells(0).Value = True Then
                mnd = 1
            Else
                mnd = 0
            End If
        End If
        ' If no name is ticked, overAllFlr stays 0 and every row is taken below.
        Dim overAllFlr As Integer = 0
        For ii = 0 To common.SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If common.SK_FrmCusparty.DataGridView1.Rows(ii).Cells(0).Value = True Then
                overAllFlr = 5
                Exit For
            End If
        Next
        For i = 0 To common.SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If overAllFlr = 0 Or common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                ' Company view filters on the Company column, and group view on GroupName. Both
                ' build an Or chain, e.g. "Company = 'A' Or Company = 'B'".
                If GroupS = 1 Then
                    If PCode = "" Then
                        PCode = "Company = '" & common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "'"
                    Else
                        PCode = PCode & " Or Company = '" & common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "'"
                    End If
                Else
                    If PCode = "" Then
                        PCode = "GroupName = '" & Replace(common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value, "'", "''") & "'"
                    Else
                        PCode = PCode & " Or GroupName = '" & Replace(common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value, "'", "''") & "'"
                    End If
                End If
                ' GrpPara joins the same names with "::", e.g. "A::B".
                If GrpPara = "" Then
                    GrpPara = common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value
                Else
                    GrpPara = GrpPara & "::" & common.SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value
                End If
            End If
        Next i

        ' Only ticked tax rows are used. With none ticked, CPCode is empty and TaxPG stays
        ' Nothing, which VB treats as "" in the test below.
        For i = 0 To common.SK_FrmCusparty.DataGridView2.Rows.Count - 1
            If common.SK_FrmCusparty.DataGridView2.Rows(i).Cells(0).Value = True Then
                If CPCode = "" Then
                    CPCode = "TaxPer = '" & common.SK_FrmCusparty.DataGridView2.Rows(i).Cells(1).Value & "'"
                Else
                    CPCode = CPCode & " Or TaxPer = '" & common.SK_FrmCusparty.DataGridView2.Rows(i).Cells(1).Value & "'"
                End If
                If TaxPG = "" Then
                    TaxPG = common.SK_FrmCusparty.DataGridView2.Rows(i).Cells(1).Value
                Else
                    TaxPG = TaxPG & "::" & common.SK_FrmCusparty.DataGridView2.Rows(i).Cells(1).Value
                End If
            End If
        Next i
        ' The last ticked rate row decides the stock field. If none is ticked, mStockFld stays "".
        If common.SK_FrmCusparty.DataGridView4.Rows(0).Cells(0).Value = True Then
            mStockFld = "First(Stock.Purchaserate)"
            StockFieldDispVal = "PUR RATE"
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(1).Cells(0).Value = True Then
            mStockFld = "First(Stock.SaleRate)"
            StockFieldDispVal = common.SK_FrmCusparty.DataGridView4.Rows(1).Cells(1).Value
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(2).Cells(0).Value = True Then
            mStockFld = "First(Stock.Traderate)"
            StockFieldDispVal = common.SK_FrmCusparty.DataGridView4.Rows(2).Cells(1).Value
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(3).Cells(0).Value = True Then
            mStockFld = "First(Stock.InstRate)"
            StockFieldDispVal = common.SK_FrmCusparty.DataGridView4.Rows(3).Cells(1).Value
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(4).Cells(0).Value = True Then
            mStockFld = "First(Stock.NetRate)"
            StockFieldDispVal = common.SK_FrmCusparty.DataGridView4.Rows(4).Cells(1).Value
        End If
        If common.SK_FrmCusparty.DataGridView4.Rows(5).Cells(0).Value = True Then
            mStockFld = "First(Stock.Mrp)"
            StockFieldDispVal = common.SK_FrmCusparty.DataGridView4.Rows(5).Cells(1).Value
        End If
        If LTrim(RTrim(TaxPG)) <> "" Then
            ' TaxPG is passed on with PRODUCTION ahead of the ticked names, e.g. "T1::T2" becomes
            ' "PRODUCTION::T1::T2".
            TaxPG = "PRODUCTION::" & TaxPG
            Dim ptaxar() As String = Split(TaxPG, "::")
            Dim gpar() As String = Split(GrpPara, "::")
            For jj = LBound(ptaxar) To UBound(ptaxar)
                For prdi = LBound(gpar) To UBound(gpar)
                    pWhereVal1 = LTrim(RTrim(gpar(prdi))) & ptaxar(jj)
                    If pWhereVal2 = "" Then
                        pWhereVal2 = "CrtFld = '" & pWhereVal1 & "'"
                    Else
                        pWhereVal2 = pWhereVal2 & " Or CrtFld = '" & pWhereVal1 & "'"
                    End If
                Next prdi
            Next jj
        Else
            pWhereVal2 = PCode
        End If

        ' DispStack is passed ByVal, so the caller gets the new depth only through RetData("1").
        DispStack = DispStack + 1

        ' The first dimension of dispRecord must exceed the new depth. Otherwise these writes fail
        ' and are skipped.
        dispRecord(DispStack, 0) = "Bank Stock Report|PMS|" & CStr(3)
        ' Arrays are reference types, so these element writes reach the caller's array even though
        ' it is passed ByVal.
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_StockReportBWithProduction(myform, constring, ADOStrcnn, P_Dt1, P_Dt2, cddt1, cddt2, Rst, LoginOperator, CPCode, TaxPG, PCode, GrpPara, Company, GroupS, TaxPM, PS, Taxst, mnd, mst, StockFieldDispVal, mStockFld, "", "", 0)

        RetData.Clear()
        RetData.Add("1", DispStack)
        RetData.Add("2", dispRecord)
        ADOCn.Close()
        Return RetData
End Function

End Class
