Imports System.Collections.Specialized
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Public Class ReportEssNet
#Region "Reports"
#Region "Ledger Vertical"
#Region "Final Ledger with Batch-Expire"
#Region " StockLedger Product Batch Wise for Three (old) products "
    ''' <summary>
    ''' Asks for a date range and products, records the settings on the display stack so the
    ''' report can be shown again, runs the batch ledger, and returns retval11 with the new
    ''' stack depth under "1" and the settings array under "2".
    ''' </summary>
    Function StockLedgerProductBatchWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim i As Object
        Dim p As Object
        Dim obj1 As clsPmsErrorLog = New clsPmsErrorLog()
        Dim mcn As ADODB.Connection
        mcn = New ADODB.Connection
        mcn.Open(constring)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Function
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim Option1record As Long
        Dim rsrecord As Long
        Dim select1 As String
        Dim xcdt1 As Date
        Dim xcdt2 As Date
        Dim dt1 As String
        Dim dt2 As String
        Dim rs As ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        Dim CNT As Integer
        Dim T_Prd As String
        Dim T_Bch As String
        Dim clr_code As Double
        Dim srtcmd As String
        Dim sql1 As String
        Dim column2Width As String
        Dim col2Align As String
        Dim chd As String

        If Not UseReportDateUniv Then
            Dim mrs As ADODB.Recordset
            mrs = New ADODB.Recordset
            Dim yrf As Date
            Dim yrc As Date
            sql1 = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            mrs.Open(sql1, mcn, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then MsgBox(Err.Description) : mcn.Close() : Exit Function
            ' A date that equals "12:00:00 AM" was never set, so the company's financial year
            ' range is used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = mrs("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = mrs("yearto").Value
                cdt1.AddDays(1)
                yrf = mrs("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            mrs.Close()
            ' A dialog result of 5 ends the function with no report and nothing pushed on the
            ' stack.
            If Sk_CallDateDialog(constring, 0) = 5 Then mcn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then mcn.Close() : Exit Function
            End If
        End If
        Dim F As String
        Dim T As String
        ' The range is passed on month-first, as well as in its Date form.
        F = Format(cdt1, "MM/dd/yyyy")
        T = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        sql1 = "SELECT pname,str(pack1)+' X '+str(pack2) as Packing,pno1 from product order by pname"
        Dim columnWidth As String = "4000,1500,1000"
        Dim columnTitle As String = "Product Name,Packing,Code"
        Dim headerTitle As String = "Select Product Wise Report"
        Dim columnAlign As String = "1,1"
        SK_LoadCusparty(sql1, False, columnTitle, columnWidth, columnAlign, 1, mcn, 1, "", "", "", False, "", "", "", False, Nothing, "", 0, "", "", "", False, Nothing, "", 0, "", "", "", False, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, headerTitle, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            mcn.Close()
            Exit Function
        Else
            ' A grid holding only its header row means there are no products, so no report is
            ' built.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mcn.Close() : Exit Function
            ' Column 1 holds "1" for a ticked row, column 2 the product name and column 4 its
            ' code. The codes become a comma list.
            For p = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 1) = 1 Then
                    If chd = "" Then
                        chd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                    Else
                        chd = chd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                    End If
                    CNT = CNT + 1
                    ' The product name is kept only when exactly one product is ticked, and is
                    ' left empty otherwise.
                    If CNT = 1 Then
                        T_Prd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2)
                    Else
                        T_Prd = ""
                    End If
                End If
            Next
            ' When nothing is ticked, every listed product is taken.
            If CNT = 0 Then
                For p = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If chd = "" Then
                        chd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                    Else
                        chd = chd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                    End If
                Next
            End If
        End If
        SK_FrmCusparty.Close()
        ' Slots 0 to 8 of the new stack entry hold the settings needed to rebuild this report.
        DispStack += 1
        DispRecord(DispStack, 0) = "Stock Ledger, Single Ledger Batch|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = F
        DispRecord(DispStack, 4) = T
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = chd
        DispRecord(DispStack, 8) = T_Prd
        Call StockLedgerProductBatchWise(myform, constring, F, T, cdt1, cdt2, chd, T_Prd, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 is cleared first, so it only ever holds this call's two entries.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mcn.Close()
        Return retval11
    End Function

#End Region
#End Region
#End Region

#End Region
End Class
