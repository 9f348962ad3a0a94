Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssMfg
    ''' <summary>
    ''' Returns a ListDictionary: "1" holds the new stack depth and "2" the record array. Returns
    ''' Nothing, with the stack unchanged, if the date dialog or picker is closed.
    ''' </summary>
    Public Function StockLedgerProduct_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        Const Sflag As Integer = 5
        Dim lstPrint As System.Collections.Specialized.ListDictionary
        Dim dtP As New DataTable
        Dim pmsCN As OleDbConnection

        pmsConnectionString = constring
        pmsCN = New OleDbConnection
        pmsOpenConnection(pmsCN)
        lstPrint = New System.Collections.Specialized.ListDictionary

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim Pname_vals As String = String.Empty
        Dim Pcode_Vals As String = String.Empty
        Dim Flg_1 As Boolean = False
        Call Sk_CallDateDialog(Flg_1)
        If Flg_1 = True Then pmsCN.Close() : Return Nothing

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        Dim obj_cu As String
        Dim Pwd As String = ""
        Dim index As Integer = InStr(constring, "Database Password=")
        If (index > 0) Then
            ' InStr is 1-based and Substring is 0-based. Adding 17 skips the 18-character key, so
            ' index 1 gives Substring(18). Everything to the end of the string is taken.
            Pwd = constring.Substring(index + 17)
        End If
        obj_cu = pmsCN.DataSource.Substring(pmsCN.DataSource.LastIndexOf("\") + 1)
        ' For example, "PMSM01.MDB" becomes "01.MDB" and then "pms01.mdb".
        Dim dbnm As String = "pms" + obj_cu.ToUpper.Replace("PMSM", "").ToLower
        Dim susp_Qry As String = "Select pname , pno1 from [; PWD=" + Pwd + ";DATABASE=" + dbnm + "].[Product]"
        Dim susp_GridFill As String = "Product Name, Pcode"
        Dim col_wd As String = "300"
        Dim col_alignment As String = "1" '---S for list//1 for check box
        Dim Head_Str As String = "Product Wise Selection"
        ' Grid 1 lists the products with check boxes (selection type 1); grids 2-4 and the saved defaults are not used.
        Const SSFCP As Long = 1, EdHd As Long = 0, EdEx As Long = 0, EdHd2Ex As Long = 0, EdJDC2 As Long = 0, EdJackD As Long = 0, EdAlterJ As Long = 0, EdAlterJc2_a As Long = 0, EdAlterJc2_b As Long = 0, EdAlterJc2_c As Long = 0
Fill:   'When nothing is selected, return to this level
        Call JK_LoadCusparty(susp_Qry, 0, susp_GridFill, col_wd, col_alignment, SSFCP, pmsCN, 0, "", "", "", EdHd, "", "", "", EdEx, Nothing, "", EdHd2Ex, "", "", "", 0, Nothing, "", EdJDC2, "", "", "", EdJackD, Nothing, "", EdAlterJ, EdAlterJc2_a, EdAlterJc2_b, EdAlterJc2_c, 0, 0, 0, Head_Str)

        If SK_FrmCusparty.JK_Close = True Then pmsCN.Close() : Exit Function
        Dim Pcode_Selct As Object = 0
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then pmsCN.Close() : Exit Function
        For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1 Step +1
            ' Cell 0 is the check box, and cells 1 and 2 follow the Product Name, Pcode order.
            If SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                ' Checked values are joined with commas, as in "P1,P2".
                If Pcode_Vals = "" Then
                    Pname_vals = SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value
                    Pcode_Vals = SK_FrmCusparty.DataGridView1.Rows(i).Cells(2).Value
                    Pcode_Selct = Sflag
                Else
                    Pname_vals = Pname_vals + ("," & SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value)
                    Pcode_Vals = Pcode_Vals + ("," & SK_FrmCusparty.DataGridView1.Rows(i).Cells(2).Value)
                    Pcode_Selct = Sflag
                End If
            End If
        Next
        ' This stays 0 until some row is checked. Otherwise the picker reopens.
        If Pcode_Selct = 0 Then
            MessageBox.Show("No Selection") : GoTo Fill
        End If
        ' DispStack is ByVal, so the caller gets the new depth only through lstPrint.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Stock Single Ledger |PMS|" & Sflag
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = Pcode_Vals

        ar_StockLedgerProduct_Mfg(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, Pcode_Vals, dtP, LoginOperator, Pname_vals, "", "", 0)

        lstPrint.Clear()
        lstPrint.Add("1", DispStack)
        lstPrint.Add("2", dispRecord)
        pmsCN.Close()
        Return lstPrint

    End Function


End Class
