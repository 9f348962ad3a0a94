Imports ADODB

Partial Public Class ReportEssNet

    Function StockStatusEvaluationWithOutBatchCompany_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim strSqlQuery As String
        Dim strAlignment As String
        Dim strHeading As String
        Dim strWidth As String
        Dim PartyListCahrba As String
        Dim PartyOrder As String
        Dim PartyRec As Integer
        Dim x As Integer
        Dim Companycahrba As String
        Dim strFromDate As String
        Dim strToDate As String

        strSqlQuery = "SELECT pname,address1,pcode from party where accounttype=2 ORDER BY pname"
        strAlignment = "1,1,1"
        strHeading = "Party Name,Address,Code"
        strWidth = "4000,4000,1000"
        PartyListCahrba = "Select Party Wise Report"
        Sk_ModCusparty.Sk_LoadCusparty(strSqlQuery, 0, strHeading, strWidth, strAlignment, 1, cn, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, PartyListCahrba,,, False)
        ' Either box ends the function before the stack is touched, so the caller gets Nothing
        ' instead of the stack pair.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        ElseIf Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
            cn.Close()
            Exit Function
        Else
            ' Row 0 is the header, so scanning starts at 1.
            For x = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' A ticked row holds 1 in column 1. Column 4 values are joined with commas, e.g.
                ' "P1,P7".
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 1) = 1 Then
                    If PartyOrder = "" Then
                        PartyOrder = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 4)
                    Else
                        PartyOrder = PartyOrder & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 4)
                    End If
                    PartyRec = PartyRec + 1
                    ' A company name is kept only when exactly one party is ticked. A second tick
                    ' clears it.
                    If PartyRec = 1 Then
                        Companycahrba = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 2)
                    Else
                        Companycahrba = ""
                    End If
                End If
            Next


            ' When nothing is ticked, every listed party is used.
            If PartyRec = 0 Then
                For x = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If PartyOrder = "" Then
                        PartyOrder = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 4)
                    Else
                        PartyOrder = PartyOrder & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 4)
                    End If
                Next
            End If
            Sk_ModCusparty.SK_FrmCusparty.Close()


            ' DispStack is passed ByVal, so this new depth reaches the caller only through
            ' retval11 key "1". Writes into DispRecord are seen by the caller because the array is
            ' shared.
            strFromDate = Format(cddt1, "MM/dd/yyyy")
            strToDate = Format(cddt2, "MM/dd/yyyy")
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Stock Report Stock Evaluation, Company without Batchwise" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = strFromDate
            DispRecord(DispStack, 4) = strToDate
            DispRecord(DispStack, 5) = CType(Module1.cdt1, String)
            DispRecord(DispStack, 6) = CType(Module1.cdt2, String)
            DispRecord(DispStack, 7) = PartyOrder
            DispRecord(DispStack, 8) = Companycahrba

            Call StockStatusEvaluationWithOutBatchCompany(myform, constring, strFromDate, strToDate, Module1.cdt1, Module1.cdt2, PartyOrder, Companycahrba, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' retval11 is reused, so clear it to return only the depth and the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End If
    End Function
End Class
