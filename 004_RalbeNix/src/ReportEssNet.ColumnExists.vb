Imports ADODB
Partial Public Class ReportEssNet
    Public Function ColumnExists(ByVal rs As ADODB.Recordset, ByVal ColumnName As String) As Boolean
        ' A missing column raises an error on the lookup, so an error number other than 0 means
        ' False.
        On Error Resume Next
        Dim Fld As ADODB.Field
        Dim CompareValue As Long
        Fld = rs.Fields(ColumnName)
        If Err.Number = 0 Then ColumnExists = True Else ColumnExists = False : Err.Clear()
        On Error GoTo 0
    End Function
    Public Function StockStatusEvaluation_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim oconstr As System.Data.OleDb.OleDbConnection
        Dim con As ADODB.Connection = New ADODB.Connection
        con.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Dim retval As String
        Dim l1, l2, l3, l4 As Double
        Dim rptheading(20) As Double
        Dim rptheading1(21) As String
        Dim CrcmRs As ADODB.Recordset
        CrcmRs = New ADODB.Recordset
        Dim Key As Integer
        Dim hd, flds, asc1, desc1, defaultbutton As String
        hd = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
        flds = "SELECT TYPE"
        asc1 = "1"
        desc1 = "3000"
        defaultbutton = "Select Stock Wise Report"
        Call Sk_LoadCusparty(hd, 1, flds, desc1, asc1, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, defaultbutton, "", "", False)
        ' When the choice is rejected, the function returns Nothing and the history stack is left
        ' unchanged.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then con.Close() : Exit Function
        ' Key is a bit sum: row 1 adds 4, row 2 adds 2 and row 3 adds 1, each when its column 1
        ' reads 1. For example, rows 1 and 3 give 5. No row chosen gives 7, the same as all three.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                    Key = 7
                Else
                    Key = 6
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                    Key = 5
                Else
                    Key = 4
                End If
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                    Key = 3
                Else
                    Key = 2
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                    Key = 1
                Else
                    Key = 7
                End If
            End If
        End If
        ' DispStack is passed ByVal, so the new depth reaches the caller only through retval11 key
        ' "1".
        DispStack += 1
        DispRecord(DispStack, 0) = "Stock Evaluation ALL Batchwise|PMS|" & 4
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(Key)
        DispRecord(DispStack, 4) = CStr(cddt1)
        DispRecord(DispStack, 5) = CStr(cddt2)
        StockStatusEvaluationsub_Original(myform, constring, Key, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 is shared between calls and is cleared first so the keys "1" and "2" are not
        ' added twice.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        con.Close()
        Return retval11
    End Function
End Class
