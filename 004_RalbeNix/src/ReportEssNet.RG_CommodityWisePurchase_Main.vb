Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Imports RalbeNix.ClsReportExcel
Partial Public Class ReportEssNet


    Public Function RG_CommodityWisePurchase_Main(ByVal myForm As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Errors are not raised here; a failing step is skipped and the rest still runs.
        On Error Resume Next
        Dim FyFrom As String
        Dim FyTill As String

        Dim k As New clsPmsErrorLog
        Dim cn As New ADODB.Connection

        cn.Open(constring)

        myForm.mshflexgrid1.rows = 0
        myForm.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        Dim Type1 As Integer

        If UseReportDateUniv = False Then
            Dim tim As DateTime
            Dim rs As New ADODB.Recordset
            Dim frm As String

            frm = "SELECT yearfrom, yearto,prefix From company"
            'Open recordset
            rs.Open(frm, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A date left at the default midnight value with no day counts as unset, so the
            ' company's financial year is used instead.
            If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)

                tim = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the report before the grid is filled.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' Month-first text copies of the range are kept for the report call and the navigation
        ' record.
        FyFrom = Format(cdt1, "MM/dd/yyyy")
        FyTill = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2


        Dim SubDetailsList As String
        SubDetailsList = "|SL|PURCHASE, TRANSFERIN"

        Dim DEFAULTCU As String
        Dim Orderby As String
        Dim orderstart As String
        DEFAULTCU = "SELECT TYPE"
        Orderby = "4000"
        orderstart = "1"

        ' The list offers PURCHASE in row 1 and TRANSFERIN in row 2; column 1 holds 1 when a row
        ' is ticked.
        Sk_LoadCusparty(SubDetailsList, 1, DEFAULTCU, Orderby, orderstart, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then
            cn.Close()
            Exit Function
        End If
        ' Only the header row means there is nothing to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If

        ' Ticking both or neither gives 3 (both kinds); only purchase gives 1; only transfer-in
        ' gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then

            Type1 = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            Type1 = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            Type1 = 2
        End If


        cn.Close()



        ' DispStack is passed by value, so the new depth reaches the caller only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Commodity Wise Purchase Report|PMS|" & 5
        DispRecord(DispStack, 1) = myForm
        DispRecord(DispStack, 2) = constring

        DispRecord(DispStack, 3) = FyFrom
        DispRecord(DispStack, 4) = FyTill
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(Type1)

        RG_CommodityWisePurchase(myForm, constring, FyFrom, FyTill, cdt1, cdt2, Type1, LoginOperator, "", "")

        SK_FrmCusparty.Close()

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

End Class
