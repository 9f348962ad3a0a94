Imports GaldaNex.JK_OLD_CODE_CLASS
Partial Public Class ReportEssMfg

    Function SK_ProductionCost(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        ' Any failing statement is skipped and execution continues, so a failed query or dialog
        ' does not stop the rest of the method.
        On Error Resume Next
        pmsConnectionString = constring
        Dim SQ2 As Object
        Dim SK_pmscn As New OleDb.OleDbConnection
        pmsOpenConnection(SK_pmscn)

        Dim LD2 As New System.Collections.Specialized.ListDictionary

        ' The grid and label are emptied before the dialogs, so a cancelled request still leaves
        ' the form blank.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim TEST_L As Boolean = False
        Sk_CallDateDialog(TEST_L)
        If TEST_L = True Then SK_pmscn.Close() : Return Nothing

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        SQ2 = "SELECT Processingname From Processing Where dateofprocessing Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# Order By Processingname"
        Dim Y1 As Object = "SELECT ONE"
        Dim Y2 As Object = "200"
        Dim Y3 As Object = "1"
        Dim PName As Object = Nothing
        Dim PNamescusstom As Object = "Invoice Type Selection"
ReturnHere:

        Call JK_LoadCusparty(SQ2, 0, Y1, Y2, Y3, 2, Nothing, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, PNamescusstom)

        If SK_FrmCusparty.JK_Close = True Then
            SK_pmscn.Close()
            Return Nothing
        Else
            If SK_FrmCusparty.DataGridView1.RowCount = 0 Then SK_pmscn.Close() : Return Nothing

            Dim Z As Object = 0
            ' Exit For keeps only the first ticked row, so PName holds a single quoted name.
            For I As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1

                If (SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True) Then
                    If PName = "" Then
                        PName = "'" & SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value & "'"
                    Else
                        PName = PName & ",'" & SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value & "'"
                    End If

                    Z = 5
                    Exit For
                End If
            Next
            ' With no row ticked, the picker reopens until a row is ticked or the picker is
            ' closed.
            If Z = 0 Then
                MessageBox.Show("Please Select Invoice Number")
                GoTo ReturnHere
            End If
        End If

        ' History rows must fit index DispStack+1 and at least eight columns.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production-Production Cost" & "|" & "PMS" & "|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(PName)
        Call ar_ProductionCost(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, PName, Nothing, LoginOperator, "", "", 0)

        LD2.Clear()

        ' Key "1" holds the new stack index and "2" the updated history array.
        LD2.Add("1", DispStack)
        LD2.Add("2", dispRecord)
        SK_pmscn.Close()
        Return (LD2)

    End Function
End Class
