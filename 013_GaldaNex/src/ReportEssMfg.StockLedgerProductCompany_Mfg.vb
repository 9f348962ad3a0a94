Imports GaldaNex.common

Partial Public Class ReportEssMfg
    Function StockLedgerProductCompany_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        pmsConnectionString = constring
        Dim PartyCode, PartyName, orderby, strGroup, itemnames, branchnames, dtLedger As Object
        Dim ssql As String
        Dim Cn As New OleDb.OleDbConnection
        pmsOpenConnection(Cn)
        Dim listDict As New Collections.Specialized.ListDictionary
        myform.dg.datasource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim CompanyCode As String = ""
        Dim IsPurchaseExcludeFlag As Boolean
        ' When the date dialog sets the flag, the function stops here and returns Nothing, before
        ' the history is touched.
        Sk_CallDateDialog(JK_Close:=IsPurchaseExcludeFlag) : If IsPurchaseExcludeFlag Then Cn.Close() : Exit Function
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        Dim PWD As String, DB As String
        PWD = ""
        Dim n As Integer = InStr(constring, "Database Password=")
        If n > 0 Then
            ' InStr is 1-based and the key is 18 characters, so n + 17 is the 0-based start of the
            ' value. For example, if the key starts at index 10, InStr gives 11 and the value
            ' starts at 28.
            PWD = constring.Substring(n + 17)
        End If
        DB = Cn.DataSource.Substring(Cn.DataSource.LastIndexOf("\") + 1)
        ' A data source ending "\PMSMabc.mdb" gives "pmsabc.mdb".
        DB = "pms" & DB.ToUpper.Replace("PMSM", "").ToLower()

        Dim orderby1 As String
        ' Repeats until a company is ticked. Closing the picker or getting an empty list returns
        ' Nothing.
        Do
            ssql = "select pname ,pcode from [; PWD=" & PWD & ";DATABASE=" & DB & "].party where accounttype = 2 order by pname"

            Call JK_LoadCusparty(ssql, P_SqlType1:=0, P_Cnn1:=Cn, P_Header1:="Company Name,Sno", P_ColWidth1:="200,50", P_Align1:="1", P_SelType1:=2, ReportTitle:="Batch & Type Selection")
            If SK_FrmCusparty.JK_Close Then
                Cn.Close()
                Exit Function
            Else
                If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
                    Cn.Close()
                    Exit Function
                End If
            End If
            strGroup = 0
            Dim x As Integer
            orderby1 = ""
            For x = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                ' Only the first ticked row is used.
                If SK_FrmCusparty.DataGridView1.Rows(x).Cells(0).Value = True Then
                    CompanyCode = SK_FrmCusparty.DataGridView1.Rows(x).Cells(2).Value
                    orderby1 = SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value
                    strGroup = 5
                    Exit For
                End If
            Next
            If strGroup = 0 Then
                MessageBox.Show("Please Select Company Name")
            Else
                Exit Do
            End If
        Loop

        For x As Integer = 0 To SK_FrmCusparty.DataGridView2.Rows.Count - 1
            If SK_FrmCusparty.DataGridView2.Rows(x).Cells(0).Value = True Then
                strGroup = 5
                Exit For
            End If
        Next

        ' DispStack is passed by value, so the new depth reaches the caller only through key "1"
        ' of the result.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Stock Ledger Company" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_StockLedgerProductCompany_Mfg(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dtLedger, LoginOperator, CompanyCode, orderby1)
        listDict.Clear()
        listDict.Add("1", DispStack)
        listDict.Add("2", dispRecord)
        Cn.Close()
        Return listDict
    End Function

End Class
