Imports ADODB
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Net.Mail

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Gathers the period and filters, records them as a new display-stack entry so the report can
    ''' be reopened, runs the HSN summary, and returns retval11 with key "1" as the stack depth and
    ''' key "2" as the record array.
    ''' </summary>
    Function RG_CommodityWiseSale_Main(ByVal myform As Object, ByVal constring As Object, ByVal UseReportDateUniv As Object, ByVal cddt1 As Object, ByVal cddt2 As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As Object)
        On Error Resume Next
        Dim retval As Object
        Dim errlog As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        Dim sqlStr, aa, rstb As String
        con.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rsDESC As New ADODB.Recordset
            aa = "SELECT yearfrom, yearto,prefix From company"
            rsDESC.Open(aa, con, 3)
            ' A date equal to "12:00:00 AM" counts as unset, so the company's financial year is
            ' used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsDESC.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsDESC.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = rsDESC.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsDESC.Close()
            retval = Sk_CallDateDialog(constring, 0)
            ' A date-dialog result of 5 ends the run with no report.
            If retval = 5 Then
                con.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                retval = Sk_CallDateDialog(constring, 0)

                If retval = 5 Then
                    con.Close()
                    Exit Function
                End If
            End If
        End If
        Dim FromDateStr, ToDateStr As String
        FromDateStr = Format(cdt1, "MM/dd/yyyy")
        ToDateStr = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim ICnt As Integer
        Dim CommCnt As Object
        Dim VtFld, VtVal, VtFn As Object
        Dim SpPartyM As Object
        Dim UseRegister As Boolean
        Dim UseUnRegister As Boolean
        Dim TaxCriteria As Object
        Dim GSTType As String
        UseRegister = False
        UseUnRegister = False

        VtFld = "|SL|SALE, TRANSEROUT" : VtVal = "SELECT TYPE" : VtFn = "4000" : SpPartyM = "1" : TaxCriteria = "Less Credit(On GST Criteria),Less Credit(All)"

        Call Sk_LoadCusparty(VtFld, 1, VtVal, VtFn, SpPartyM, 1, con, 0, "", "", TaxCriteria, 1, "Select All", "4000", "1", 2, con, "|SL|ALL,Register,UnRegister", 1, "", "4000", "1", 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If

        ' One row means the type grid has only its header, so there is nothing to select.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If

        ' CommCnt is 1 for the first type row, 2 for the second, and 3 for both. If neither is
        ' ticked, it stays unset.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            CommCnt = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            CommCnt = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            CommCnt = 2
        End If
        ' Registered wins if both rows are ticked, so at most one flag is True.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            UseRegister = True
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            UseUnRegister = True
        End If

        GSTType = String.Empty
        ' The first ticked criteria row wins. GSTType stays empty if none is ticked.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            GSTType = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 2)
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            GSTType = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 2)
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            GSTType = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 2)
        End If

        Dim LocVtYear As Object : LocVtYear = 0
        Dim LocVtPeriodFrom As Object : LocVtPeriodFrom = 0

        ' The dialog is closed only after every grid has been read.
        SK_FrmCusparty.Close()

        con.Close()

        DispStack = DispStack + 1

        ' GSTType is not stored in this entry, unlike the other filters.
        DispRecord(DispStack, 0) = "Sale HSN Summary Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = FromDateStr
        DispRecord(DispStack, 4) = ToDateStr
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(CommCnt)
        DispRecord(DispStack, 8) = UseRegister
        DispRecord(DispStack, 9) = UseUnRegister

        Call RG_HSNSummary(myform, constring, FromDateStr, ToDateStr, cdt1, cdt2, CommCnt, UseRegister, UseUnRegister, LoginOperator, GSTType)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        RG_CommodityWiseSale_Main = retval11
    End Function

End Class
