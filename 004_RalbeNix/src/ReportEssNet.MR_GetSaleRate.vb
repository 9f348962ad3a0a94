Imports System.Collections.Specialized
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Math


Partial Public Class ReportEssNet


    ''' <summary>
    ''' OrgRate is used only when it is above zero and schemewisetaxplan is above zero.
    ''' Otherwise SaleRate is returned, e.g. OrgRate 0 gives SaleRate.
    ''' </summary>
    Function MR_GetSaleRate(ByVal OrgRate As Double, ByVal SaleRate As Double, ByVal rs As ADODB.Recordset) As Double
        On Error Resume Next


        Dim ObjPmsErrorLog As New clsPmsErrorLog
        Dim i As Integer
        Dim ToRetVal8 As Double = 0
        Dim skipyn As Boolean = False


        If OrgRate > 0 Then

            For i = 0 To rs.Fields.Count - 1
                If rs.Fields("schemewisetaxplan").Value > 0 Then
                    skipyn = True
                    Exit For
                End If
            Next i

            If skipyn = True Then
                ToRetVal8 = OrgRate
            End If


        End If


        If ToRetVal8 > 0 Then
            Return ToRetVal8
        Else
            Return SaleRate
        End If


    End Function


    Public Function RG_CommodityWiseSale_Main_g27052019(ByVal myform As Object, ByVal constring As Object, ByVal UseReportDateUniv As Object, ByVal cddt1 As Object, ByVal cddt2 As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As Object)
        On Error Resume Next
        Dim obj As Object
        Dim oConn As New ADODB.Connection

        Dim getdate As Object
        Dim csdate As Object
        Dim cedate As Object

        Dim custgrp As Object
        Dim JoinRefTable As Object
        Dim ForLinkLoad As Object
        Dim rejYn As Object
        Dim MultiYn As Object
        Dim slcode As Object

        oConn.Open(constring)


        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)


        cdt1 = CDate(cddt1)
        cdt2 = CDate(cddt2)

        If UseReportDateUniv = False Then 'if usereportdate
            Dim rs As New ADODB.Recordset
            getdate = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(getdate, oConn, 3, -1)

            ' CDate("12:00:00 AM") equals the default Date value, so an unset date counts as
            ' missing here, just like a non-date value.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)

                h_cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = CDate(cddt1)
                cdt2 = CDate(cddt2)
            End If
            rs.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then oConn.Close() : Exit Function
        Else
            ' With shared report dates, the date dialog appears only when a date is missing.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then oConn.Close() : Exit Function
            End If
        End If

        'get dates

        csdate = Format(cdt1, "MM/dd/yyyy")
        ' Dates are fixed as month-first text whatever the locale, e.g. 1 April 2019 becomes
        ' "04/01/2019".
        cedate = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2


        custgrp = "|SL|SALE, TRANSEROUT"

        obj = "SELECT TYPE"
        JoinRefTable = "4000"
        ForLinkLoad = "1"

        Sk_LoadCusparty(custgrp, 1, obj, JoinRefTable, ForLinkLoad, 1, oConn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        ' When reject is ticked, no summary is built and nothing is recorded or returned.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            SK_FrmCusparty.Close()
            oConn.Close()
        Else
            ' A grid holding only its header row leaves nothing to report, so the run ends.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then oConn.Close() : Exit Function

            ' Rows 1 and 2 in column 1 are flags: both set gives 3, only row 1 gives 1, only
            ' row 2 gives 2. With neither set, rejYn stays empty.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                rejYn = 3
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                rejYn = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                rejYn = 2
            End If

            MultiYn = 0
            slcode = 0


            SK_FrmCusparty.Close()
            oConn.Close()


            ' DispStack is raised before writing, so slot 0 gets the title and slots 1 to 9
            ' hold what is needed to rerun the report. DispRecord's second dimension must
            ' reach index 9.
            DispStack += 1
            DispRecord(DispStack, 0) = "Sale HSN Summary Report|PMS|" & 5

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(csdate)
            DispRecord(DispStack, 4) = CStr(cedate)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(rejYn)
            DispRecord(DispStack, 8) = CStr(MultiYn)
            DispRecord(DispStack, 9) = CStr(slcode)


            RG_HSNSummary(myform, constring, csdate, cedate, cdt1, cdt2, rejYn, MultiYn, slcode, LoginOperator)


            ' retval11 is a shared field, so it is cleared first; ListDictionary.Add throws on
            ' a duplicate key, and a second run would otherwise fail on "1".
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            RG_CommodityWiseSale_Main_g27052019 = retval11

            Exit Function

        End If

    End Function



End Class
