Imports System.Data.OleDb
Partial Public Class ReportEssMfg
    Function StockReconciliationGroupDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, _
                                                     ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object

        ' Every runtime error is skipped and the next statement runs, so a failing step does not
        ' stop the function.
        On Error Resume Next
        pmsConnectionString = constring
        Dim pmsCn As New OleDbConnection()
        pmsOpenConnection(pmsCn)
        Dim ldd As New Specialized.ListDictionary()
        ' The grid is emptied before any prompt, so a cancelled run leaves it blank.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim objDA As New OleDbDataAdapter()
        Dim bol As Boolean = False

        ' bol comes back True when the date dialog is cancelled; nothing is recorded then.
        Sk_CallDateDialog(bol)
        If bol = True Then pmsCn.Close() : Exit Function
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim pmspwd As String = ""
        Dim pmspwdlen As Integer = InStr(constring, "Database Password=")
        ' InStr is 1-based, so +17 skips the 18-character key, e.g. a key at position 1 gives
        ' Substring(18), the rest of the string.
        If pmspwdlen > 0 Then pmspwd = constring.Substring(pmspwdlen + 17)

        Dim tblext As String = pmsCn.DataSource.Substring(pmsCn.DataSource.LastIndexOf("\") + 1)
        ' Example: file PMSM01.MDB gives "pms01.mdb", the database the group list is read from.
        Dim tblextpath As String = "pms" & tblext.ToUpper.Replace("PMSM", "").ToLower
        Dim tag As Object = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        Dim CusName As Object = "Select"
        Dim CusWidth As Object = "300"
        Dim CusTag As Object = "1"
        Dim Cuslabel As Object = "Op./Cl. Amt. Without Free"
        Dim label As Object = "Select"
        Dim Width As Object = "300"
        Dim Tag1 As Object = "1"
        Dim str2 As Object = "SELECT [group].groupname,[group].groupno FROM [; PWD=" & pmspwd & ";DATABASE=" & tblextpath & "].[group] ORDER BY groupname"
        Dim cudata As Object = "GROUP,GROUPNO"
        Dim cuwidth As Object = "300"
        Dim cutag As Object = "1"
        Dim cutext As Object = "Select Rate Wise Op/Cl Amt Report"


        JK_LoadCusparty(tag, 1, CusName, CusWidth, CusTag, 2, pmsCn, 0, "", "", Cuslabel, 1, label, Width, Tag1, 1, pmsCn, str2, 0, cudata, cuwidth, cutag, 1, pmsCn, "", 0, "", "", _
                        "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, cutext)

        ' The selection dialog was closed, so no report is built and the stack is unchanged.
        If SK_FrmCusparty.JK_Close = True Then pmsCn.Close() : Exit Function

        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then

        ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then

        ElseIf SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then

        ElseIf SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then

        ElseIf SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then

        ElseIf SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then

        End If

        Dim v As Object
        If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            v = 1
        Else
            v = 0
        End If

        If SK_FrmCusparty.DataGridView3.RowCount = 0 Then pmsCn.Close() : Exit Function
        Dim selc As Object = 0
        ' selc becomes 5 once any group is ticked; 0 means none is ticked.
        For i As Integer = 0 To SK_FrmCusparty.DataGridView3.Rows.Count - 1
            If SK_FrmCusparty.DataGridView3.Rows(i).Cells(0).Value = True Then
                selc = 5
                Exit For
            End If
        Next
        Dim MultiSelec As Object
        Dim ar As Object = Nothing

        For i As Integer = 0 To SK_FrmCusparty.DataGridView3.Rows.Count - 1
            ' With nothing ticked every group is taken, giving a list like 'A','B' from the second
            ' column.
            If selc = 0 Or SK_FrmCusparty.DataGridView3.Rows(i).Cells(0).Value = True Then
                ' MultiSelec starts as Nothing, which equals "" here, so the first item gets no
                ' leading comma.
                If MultiSelec = "" Then
                    MultiSelec = "'" & Replace(SK_FrmCusparty.DataGridView3.Rows(i).Cells(1).Value, "'", "''") & "'"
                Else
                    MultiSelec = MultiSelec & ",'" & Replace(SK_FrmCusparty.DataGridView3.Rows(i).Cells(1).Value, "'", "''") & "'"
                End If
            End If
        Next

        ' DispStack is passed ByVal; the caller only gets the new depth through the returned
        ' dictionary.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Sales & Stock Statement-Group-Detail|" & "PMS" & "|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_StockReconciliationGroupDetail_Mfg(myform, constring, MultiSelec, P_Dt1, P_Dt2, cddt1, cddt2, ar, LoginOperator, "", "", 0)
        ldd.Clear()
        ' Key "1" holds the new stack depth and key "2" the record array.
        ldd.Add("1", DispStack)
        ldd.Add("2", dispRecord)
        pmsCn.Close()
        Return ldd
    End Function

End Class
