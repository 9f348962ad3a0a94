Imports PMS_CLS_MANIPULATION.ClsCommon
Imports PmsPmshlp.PmsCusparty_g
Imports PmsPmshlp.SK_ModCusparty
Imports PmsPmshlp.ModGlobal
Partial Public Class ReportEssNet
    Public Function PurchaseReportBillCopy_Main_g27062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the routine carries on, so checks below cannot rely
        ' on an exception to stop the report.
        On Error Resume Next
        Dim errorlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        ' The grid and captions are cleared before any prompt, so a cancelled or empty selection
        ' leaves a blank form rather than the previous report.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim FromDate As String, ToDate As String, pcode As String, pname As String

        Dim VSQL As String, VCols As String, VWidths As String, VVisible As String, VFormat As String, VSum As String
        Dim Ctr As Integer, i As Integer, TRate As Double, fromamount As Double, toamount As Double

        Dim Flds As New ADODB.Recordset, UsePostingDate As Boolean
        ''====================================multiuser changes begin
        Dim condt1 As DateTime, condt2 As DateTime
        Dim ffrom As String, tto As String
        Cdt1 = cddt1
        Cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim RsCom As New ADODB.Recordset
            Dim SQLComm As String
            SQLComm = "SELECT yearfrom, yearto,prefix From company"
            RsCom.Open(SQLComm, cn, 3, -1)
            ' A midnight-only value counts as no date given, and the company's financial year
            ' (yearfrom to yearto) becomes the default range.
            If IsDate(Cdt1) = False Or Cdt1 = "12:00:00 AM" Or IsDate(Cdt2) = False Or Cdt2 = "12:00:00 AM" Then
                Cdt1 = RsCom.Fields("yearfrom").Value
                Cdt1.AddDays(-1)
                Cdt2 = RsCom.Fields("yearto").Value
                Cdt1.AddDays(1)
                condt1 = RsCom.Fields("yearfrom").Value
                Cdt1.AddDays(-1)
            Else

                Cdt1 = cddt1
                Cdt2 = cddt2
            End If
            RsCom.Close()
            ' A dialog result of 5 ends the report with no output and nothing pushed onto the
            ' stack.
            If SK_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(Cdt1) = False Or Cdt1 = "12:00:00 AM" Or IsDate(Cdt2) = False Or Cdt2 = "12:00:00 AM" Then
                If SK_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If


        '=================================multiuser changes end
        FromDate = Format(Cdt1, "MM/dd/yyyy")
        ToDate = Format(Cdt2, "MM/dd/yyyy")
        cddt1 = Cdt1
        cddt2 = Cdt2

        VSQL = "select party.pname as company,party.pcode as pcode from party party where accounttype=2 order by pname"

        VCols = "SELECT COMPANY,PCODE"
        VWidths = "3000,1500"
        VFormat = "1,1"
        Dim titleofform, reporttypehelp As String
        reporttypehelp = "Select Invoice Type Company Wise"
        Sk_LoadCusparty("|SL|PURCHASE, TRANSFERIN", 1, "SELECT TYPE", "2000", "1", 1, cn, 0, "", "", VSQL, 0, VCols, VWidths, VFormat, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reporttypehelp, "", "", False)
        Dim counter As Object, Index, retval, WHICHFORM, NewValue As Integer
        Dim fromomonth, toomonth, fromyear, toyear, partycode, BillNumber As String, RepDate As Date
        Dim TYPEOFTRANSACTION, totalofftrans, InvoiceType As Integer
        Dim str, str1 As String

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            ElseIf (CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1) Or (CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 0) Then
                InvoiceType = 1
            ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then
                InvoiceType = 2
            ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
                InvoiceType = 3
            End If
            Dim cnt As Integer
            cnt = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            ' Ticked rows have 1 in column 1. Their column 3 values are joined with commas, for
            ' example "A1,B2".
            For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If CDbl(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(counter, 1)) = 1 Then
                    If str1 = "" Then
                        str1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(counter, 3)
                    Else
                        str1 = str1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(counter, 3)
                    End If
                    totalofftrans = totalofftrans + 1
                    cnt = cnt + 1
                End If
            Next
            ' When no company is ticked, every listed company is included.
            If cnt = 0 Then
                For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If str1 = "" Then
                        str1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(counter, 3)
                    Else
                        str1 = str1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(counter, 3)
                    End If
                    totalofftrans = totalofftrans + 1
                Next
            End If
            SK_FrmCusparty.Close()
            If str1 = "" Then
                cn.Close()
                Exit Function
            End If
        End If
        ' Slots 1 to 9 keep the arguments of the call below, so back navigation can repeat this
        ' report without asking again.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report Bill Copy, Bill By Company|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = FromDate
        DispRecord(DispStack, 4) = ToDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(InvoiceType)
        DispRecord(DispStack, 8) = str1
        ' condt1 is set only when the financial-year default was used. Otherwise it keeps its
        ' default value.
        DispRecord(DispStack, 9) = CStr(condt1)
        PurchaseReportBillCopy_g27062019(myform, constring, FromDate, ToDate, cdt1, cdt2, InvoiceType, str1, condt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' The shared dictionary is cleared first because adding keys "1" and "2" a second time
        ' would fail.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        PurchaseReportBillCopy_Main_g27062019 = retval11
    End Function


End Class
