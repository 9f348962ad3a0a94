Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.SqlClient
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized
Imports RalbeNix.ReadUserInfo
Imports System.Security.Cryptography

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the period and options, then runs one of three views. The chosen view is pushed
    ''' onto DispStack/DispRecord so it can be reopened. Returns retval11 with key "1" holding the
    ''' new stack depth and "2" the record array. Returns Nothing when a dialog is cancelled or
    ''' rejected, or when a list grid has no data rows.
    ''' </summary>
    Public Function SalesStockStatementGroup_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)
        ' Any failing step falls through to the next line, so a failed grid read leaves earlier
        ' values in place; a failed open or company query ends the call with Nothing.
        On Error Resume Next
        Dim k As New ADODB.Connection

        Dim rytGrid As Integer

        Dim cdt1ZZ As String, cdt2ZZ As String
        Dim DateStoreSp As Date
        Dim stno As String
        Dim stno1 As Integer
        Dim report As String
        Dim I As Integer
        Dim k1, k2, k3, k4, k5, k6 As String
        Dim k7, k61, k71, k8, k9, k10 As Integer


        k.Open(constring)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Return Nothing
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs7 As New ADODB.Recordset
            k1 = "SELECT yearfrom, yearto,prefix From company"

            rs7.Open(k1, k, ADODB.CursorTypeEnum.adOpenStatic)
            If rs7.State = ADODB.ObjectStateEnum.adStateClosed Then MsgBox(Err.Description) : k.Close() : Return Nothing

            ' A date that reads as midnight only counts as unset; in that case the company's
            ' yearfrom..yearto period is used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs7.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs7.Fields("yearto").Value
                cdt1.AddDays(1)
                DateStoreSp = rs7.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs7.Close()
            Dim abc As Integer
            ' A return of 5 from the date dialog means cancel, and nothing is recorded.
            abc = Sk_CallDateDialog(constring, 0)
            If abc = 5 Then
                k.Close()
                Return Nothing
            End If


        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim abc As Integer
                abc = Sk_CallDateDialog(constring, 0)
                If abc = 5 Then
                    k.Close()
                    Return Nothing
                End If
            End If
        End If

        ' Dates are passed as MM/dd/yyyy text, so 1 April 2023 becomes "04/01/2023" whatever the
        ' regional settings.
        cdt1ZZ = Format(cdt1, "MM/dd/yyyy")
        cdt2ZZ = Format(cdt2, "MM/dd/yyyy")
        ' These parameters are ByVal, so the new dates reach only this call, not the caller.
        cddt1 = cdt1
        cddt2 = cdt2

        ' The view list fills MSHFlexGrid1 rows 1 to 3 in this order: detail, group summary,
        ' summary.
        k1 = "|SL|DETAIL, GROUP SUMMARY, SUMMARY" : k2 = "SELECT [group].groupname,[group].gno FROM [group] ORDER BY groupname" : k3 = "2500,1000"
        k4 = "1,1" : k5 = "GROUP NO, GROUP NAME"
        ' Rate rows 1 to 6 of MSHFlexGrid3 map to k7 = 1 to 6 below.
        k6 = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        Sk_ModCusparty.SK_FrmCusparty.Text1.MaxLength = 5

        report = "Select Invoice Type/ Group/ Rate Wise Report"
        Sk_ModCusparty.Sk_LoadCusparty(k1, 1, "SELECT TYPE", "2000", "1", 2, k, 0, "STOCK LESS THAN", "Include Qty Total", k2, 0, k5, k3, k4, 1, k, k6, 1, "SELECT TYPE", "2000", "1", 2, k, "OP./CL. AMT. WITHOUT FREE , With Case,Show Only Transacted Product,Formatted Qty,Show Only Qty", 1, "SELECT TYPE", "3000", "1", 1, k, "", 0, 0, 0, 0, 0, 0, 0, True, report, "", "", False)
        If Not Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked Then

            stno = Nothing
            ' A grid with a single row holds only its header, so there is nothing to choose.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
                k.Close()
                Return Nothing
            End If
            stno1 = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.rows = 1 Then
                k.Close()
                Return Nothing
            End If
            ' Builds a quoted, comma-separated list from column 2 of the ticked rows. For example,
            ' ticked values 12 and 40 give "'12','40'".
            For rytGrid = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rytGrid, 1) = 1 Then
                    If stno = "" Then
                        stno = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rytGrid, 2) & "'"

                    Else
                        stno = stno & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rytGrid, 2) & "'"

                    End If
                    I = I + 1
                    stno1 = stno1 + 1
                End If
            Next rytGrid
            ' When no group is ticked, every group row is included.
            If stno1 = 0 Then
                For rytGrid = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.rows - 1
                    If stno = "" Then
                        stno = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rytGrid, 2) & "'"
                    Else
                        stno = stno & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rytGrid, 2) & "'"
                    End If
                    I = I + 1
                Next rytGrid
            End If

            '~~~~~~~~~~~~~~~~~~~~~~~~Select type
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                k7 = 1
            Else
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                    k7 = 2
                Else
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                        k7 = 3
                    Else
                        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                            k7 = 4
                        Else
                            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
                                k7 = 5
                            Else
                                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
                                    k7 = 6
                                Else
                                    k7 = 1
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

            Dim stockLessthan As Double
            ' Val returns 0 for empty or non-numeric text; the box accepts at most 5 characters.
            stockLessthan = (Val(Sk_ModCusparty.SK_FrmCusparty.Text1.Text))
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                k61 = 1
            Else
                k61 = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
                k71 = 1
            Else
                k71 = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
                k8 = 1
            Else
                k8 = 0
            End If
            Dim SHOWzero, showOnlyQTY As Integer
            ' Both flags start at 1 and are turned off only when their option row reads 0.
            SHOWzero = 1
            showOnlyQTY = 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 0 Then
                SHOWzero = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 0 Then
                showOnlyQTY = 0
            End If

            ' The first ticked view row wins. Only the detail view closes the option form before
            ' it runs.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Sk_ModCusparty.SK_FrmCusparty.Close()
                DispStack = DispStack + 1
                ' Each view stores its own slot layout, and slots 7 onward follow that view's
                ' argument order. In this view, slot 8 holds k10, which is still 0 here.
                DispRecord(DispStack, 0) = "Sales And Stock Statement Group Detail" & "|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cdt1ZZ
                DispRecord(DispStack, 4) = cdt2ZZ
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)

                DispRecord(DispStack, 7) = stno
                DispRecord(DispStack, 8) = CStr(k10)
                DispRecord(DispStack, 9) = CStr(k61)
                DispRecord(DispStack, 10) = CStr(k7)
                DispRecord(DispStack, 11) = CStr(k71)
                DispRecord(DispStack, 12) = CStr(k8)
                StockReconciliationGroupDetail(myform, constring, cdt1ZZ, cdt2ZZ, cdt1, cdt2, stno, k10, k61, k7, k71, k8, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sales And Stock Statement Group Summary" & "|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cdt1ZZ
                DispRecord(DispStack, 4) = cdt2ZZ
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)

                DispRecord(DispStack, 7) = stno
                DispRecord(DispStack, 8) = CStr(k61)
                DispRecord(DispStack, 9) = CStr(k7)
                DispRecord(DispStack, 10) = CStr(k71)
                DispRecord(DispStack, 11) = CStr(k8)
                StockReconciliationGroupGroupSummary(myform, constring, cdt1ZZ, cdt2ZZ, cdt1, cdt2, stno, k61, k7, k71, k8, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                ' Check1 is read only for the summary view.
                If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
                    k9 = 1
                Else
                    k9 = 0
                End If
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT GROUP SUMMARY" & "|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cdt1ZZ
                DispRecord(DispStack, 4) = cdt2ZZ
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(SHOWzero)
                DispRecord(DispStack, 8) = stno
                DispRecord(DispStack, 9) = CStr(k61)
                DispRecord(DispStack, 10) = CStr(k7)
                DispRecord(DispStack, 11) = CStr(k9)
                DispRecord(DispStack, 12) = CStr(k71)
                DispRecord(DispStack, 13) = CStr(stockLessthan)
                DispRecord(DispStack, 14) = CStr(1)
                DispRecord(DispStack, 15) = CStr(1)
                DispRecord(DispStack, 16) = CStr(k8)
                DispRecord(DispStack, 17) = CStr(showOnlyQTY)
                StockReconciliationGROUPSummary(myform, constring, cdt1ZZ, cdt2ZZ, cdt1, cdt2, SHOWzero, stno, k61, k7, k9, k71, stockLessthan, 1, 1, k8, showOnlyQTY, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If


            ' The same dictionary is cleared and refilled on each call, so it reflects only the
            ' latest report.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            k.Close()
            Return retval11
        End If

        ' Reached when the option dialog was rejected.
        k.Close()
        Return Nothing
    End Function


End Class
