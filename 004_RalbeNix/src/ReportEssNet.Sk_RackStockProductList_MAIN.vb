Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports ADODB
Imports System.Drawing.Printing
Imports System.Collections
Imports System.Windows.Forms
Imports System
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class ReportEssNet
    Public Function Sk_RackStockProductList_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Errors do not stop this function. A failing statement is skipped and the next one runs
        ' with whatever values were already set, so the report can still run on partial
        ' selections.
        On Error Resume Next
        Dim i As Object
        Dim razcat As String
        Dim razquery As String
        Dim razhead As String
        Dim razcoltyp As String
        Dim razreqcri1 As String
        Dim razstrhead As String
        Dim razstrcoltyp As String
        Dim razstrcolsize As String
        Dim razpass As String
        Dim razpass2 As String
        Dim razstartdate As String
        Dim razstrotherfld As String
        Dim exc As New clsPmsErrorLog
        Dim raziCon As New Connection
        raziCon.Open(constring)
        ' Empties the target grid and captions before the pickers open, so an earlier report does
        ' not stay on screen.
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        razcat = "|SL|STOCK, NEAR EXPIRY,LIST"
        razquery = "SELECT TYPE"
        razhead = "2000"
        razcoltyp = "1"
        razreqcri1 = "Select Invoice Type Report"
        Dim razGrptype As Integer
        Call Sk_ModCusparty.Sk_LoadCusparty(razcat, 1, razquery, razhead, razcoltyp, 2, raziCon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, razreqcri1, "", "", False)
        ' A ticked reject box means the user cancelled. The function then returns Nothing and no
        ' history entry is added.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            raziCon.Close()
            Exit Function
        End If
        ' A row count of 1 means only the header row exists, so there is nothing to choose from.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            raziCon.Close()
            Exit Function
        End If
        ' A value of 1 in column 1 marks a ticked row, and the first ticked row of rows 1 to 3
        ' wins. If none of them is ticked, razGrptype stays 0, no branch below runs, and the
        ' report still runs with type 0.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            razGrptype = 1
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            razGrptype = 2
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            razGrptype = 3
        End If
        ' Each picker call reuses SK_FrmCusparty, so its grids must be read before it is closed
        ' and loaded again.
        Sk_ModCusparty.SK_FrmCusparty.Close()

        ' IIF turns a NULL Rack into the literal 'BLANK' so that products without a rack can be
        ' listed and chosen like any other rack.
        razcat = "SELECT DISTINCT (IIF(Rack IS NULL, 'BLANK', RACK)) AS RackA FROM Product"
        razquery = "SELECT TYPE"
        razhead = "2000"
        razcoltyp = "1"
        Dim razstockqty1 As Integer
        Dim razstockbatch As String
        Dim razblank As Integer
        Dim razpasscnt As Integer
        Dim razstockexpcnt As Integer
        Dim razstockprod As String
        Dim razstockrevcat As Integer

        If razGrptype = 1 Then
            razreqcri1 = "Select Batch Wise Report"
            Call Sk_ModCusparty.Sk_LoadCusparty(razcat, 0, razquery, razhead, razcoltyp, 1, raziCon, 0, "", "SELECTION OF BATCH WISE", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, razreqcri1, "", "", False)
            If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
                raziCon.Close()
                Exit Function
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                raziCon.Close()
                Exit Function
            End If

            razstockexpcnt = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                raziCon.Close()
                Exit Function
            End If
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        ' 5 flags that the 'BLANK' row, meaning products whose Rack is NULL, is
                        ' part of the selection. The list itself only carries the text 'BLANK'.
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        ' Builds a quoted, comma-separated list, one entry per chosen row. Ticking
                        ' racks A and C gives "'A','C'".
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                End If
            Next
            ' When nothing is ticked, every row is taken, so an empty selection means all racks.
            ' For example, unticked rows A and BLANK still give "'A','BLANK'".
            If razstockexpcnt = 0 Then
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                Next
            End If

            ' Check1 on the picker becomes razstockqty1, with 1 when ticked and 0 otherwise.
            If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
                razstockqty1 = 1
            Else
                razstockqty1 = 0
            End If
        ElseIf razGrptype = 2 Then
            ' Month comes first because the value is placed inside a # date literal, which is read
            ' in month/day order.
            razstartdate = Format(Now.Date, "MM/dd/yyyy")
            ' YYMM is the sort key because the 'MMM YY' label would sort alphabetically rather
            ' than by date. Only months with an expiry after today are offered.
            razstrhead = "Select Distinct Format(Stock.Expdate,'YYMM') As Mnth, Format(Stock.Expdate,'MMM YY') As Expmonth From Stock Where Stock.Expdate > #" & razstartdate & "#" & " Order By Format(Stock.Expdate,'YYMM')"
            razreqcri1 = "Select Invoice Type Report"
            Call Sk_ModCusparty.Sk_LoadCusparty(razcat, 0, razquery, razhead, razcoltyp, 1, raziCon, 0, "", "", razstrhead, 0, razquery, razhead, razcoltyp, 1, raziCon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, razreqcri1, "", "", False)
            If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
                raziCon.Close()
                Exit Function
            End If

            ' The counter is reset before each grid, so the "nothing ticked means all" fallback
            ' tests only that grid's own ticks.
            razstockexpcnt = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                raziCon.Close()
                Exit Function
            End If
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                End If
            Next
            If razstockexpcnt = 0 Then
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                Next
            End If

            ' Same counter reset for the product grid. Products are taken from column 3, while
            ' racks come from column 2 of the first grid.
            razstockexpcnt = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                raziCon.Close()
                Exit Function
            End If

            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If razstockprod = "" Then
                        razstockprod = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3) & "'"
                    Else
                        razstockprod = razstockprod & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                End If
            Next
            If razstockexpcnt = 0 Then
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If razstockprod = "" Then
                        razstockprod = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3) & "'"
                    Else
                        razstockprod = razstockprod & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                Next
            End If
        ElseIf razGrptype = 3 Then

            razstrhead = "|SL|ALL PRODUCT,HAVING STOCK"
            razstrotherfld = "SELECT TYPE"
            razstrcoltyp = "1"
            razstrcolsize = "3000"
            razreqcri1 = "Select Product / Stock Wise Report"
            Call Sk_ModCusparty.Sk_LoadCusparty(razcat, 0, razquery, razhead, razcoltyp, 1, raziCon, 0, "", "", razstrhead, 1, razstrotherfld, razstrcolsize, razstrcoltyp, 1, raziCon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, razreqcri1, "", "", False)
            If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
                raziCon.Close()
                Exit Function
            End If
            razstockexpcnt = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                raziCon.Close()
                Exit Function
            End If
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                End If
            Next
            If razstockexpcnt = 0 Then
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) = "BLANK" Then
                        razblank = 5
                    End If
                    If razstockbatch = "" Then
                        razstockbatch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        razstockbatch = razstockbatch & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    razpasscnt = razpasscnt + 1
                    razstockexpcnt = razstockexpcnt + 1
                Next
            End If
            ' If row 1 of the second grid is ticked the value is 0; any other state gives 1.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                razstockrevcat = 0
            Else
                razstockrevcat = 1
            End If
        End If
        Sk_ModCusparty.SK_FrmCusparty.Close()
        ' DispStack is passed ByVal, so this increment is not seen by the caller. The caller
        ' learns the new top only through key "1" of the returned dictionary. DispRecord is an
        ' array, so writes into it do reach the caller's array.
        DispStack = DispStack + 1
        ' Slots 1 to 12 hold the same values, in the same order, as the first twelve arguments to
        ' Sk_RackStockProductList below. That lets a history entry be replayed with the same
        ' inputs.
        DispRecord(DispStack, 0) = "Stock Report Rack Wise |PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = razpass
        DispRecord(DispStack, 4) = razpass2
        DispRecord(DispStack, 5) = CStr(cddt1)
        DispRecord(DispStack, 6) = CStr(cddt2)
        DispRecord(DispStack, 7) = CStr(razGrptype)
        DispRecord(DispStack, 8) = razstockbatch
        DispRecord(DispStack, 9) = CStr(razstockqty1)
        DispRecord(DispStack, 10) = razstockprod
        DispRecord(DispStack, 11) = CStr(razblank)
        DispRecord(DispStack, 12) = CStr(razstockrevcat)


        Call Sk_RackStockProductList(myform, constring, razpass, razpass2, cddt1, cddt2, razGrptype, razstockbatch, razstockqty1, razstockprod, razblank, razstockrevcat, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 is a shared field that is cleared on every call. Key "1" holds the stack top
        ' and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ' The connection is closed only after the report call, because the pickers above use it.
        raziCon.Close()
        Return retval11
    End Function
End Class
