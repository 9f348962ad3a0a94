Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient

Partial Public Class ReportEssNet

#Region "PRODUCT WISE SALE REPORT DETAIL (PRODUCT BILL WISE)"

    '=======================================================================================================================================
    '==========================PRODUCT WISE SALE REPORT DETAIL
    '=======================================================================================================================================

    '===============[Call Main Function]===========================================
    Public Function ProductWiseSaleReportDetail_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        On Error Resume Next

        ' Redraw is off while the grid fills. With On Error Resume Next, a failure inside the call
        ' still reaches the line that turns it back on.
        myform.MSHFlexGrid1.Redraw = False
        Dim retval As Object = ProductWiseSaleReportDetail_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
        Return retval
    End Function

    '===============[Main Function]===========================================
    Public Function ProductWiseSaleReportDetail_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        On Error Resume Next

        Dim lclserror As New clsPmsErrorLog
        Dim CONNECTION As Connection
        CONNECTION = New Connection
        CONNECTION.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.label3.text = ""
        myform.text = ""

        cdt1 = cddt1 : cdt2 = cddt2

        Dim recordwis As Date = Nothing
        If UseReportDateUniv = False Then

            Dim mrs As New ADODB.Recordset, mSQL As String

            mSQL = "SELECT yearfrom, yearto,prefix From company"
            mrs.Open(mSQL, CONNECTION, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' An unset Date equals the time-only value 12:00:00 AM, so this test catches dates the
            ' caller never supplied. The company's year start and end are used in their place.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then

                cdt1 = mrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = mrs.Fields("yearto").Value
                cdt1.AddDays(+1)
                recordwis = mrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            mrs.Close()

            ' A result of 5 ends the report without filling the grid, and the function returns
            ' Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then CONNECTION.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then CONNECTION.Close() : Exit Function
            End If
        End If
        Dim ct1 As String, ct2 As String
        ' The MM/dd/yyyy form is needed for the #...# date literals in the product query below.
        ct1 = Format(cdt1, "MM/dd/yyyy")
        ct2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim stxheader As String, strFun1 As String
        Dim strFndCol As String
        Dim strFndWidth As String
        Dim strFndMF As String

        strFun1 = "|SL|Sale, Transferout"
        strFndCol = "Select type"
        strFndWidth = "2000"
        strFndMF = "1"

        Dim strbody As String
        Dim strbodycol As String
        Dim strbodywidth As String
        Dim strbodyMF As String

        ' Only products with a sale or transfer-out bill inside the period are offered for
        ' picking.
        strbody = "select distinct(product.pname) as pname,product.pno1 as pno1 from ((((product left join saledetail on saledetail.pno1=product.pno1)left join sale on sale.invno=saledetail.invno)left join transferoutdetail on transferoutdetail.pno1=product.pno1)left join transferout on transferout.invno=transferoutdetail.invno)where sale.invdate between #" & ct1 & "# and #" & ct2 & "# or transferout.invdate between #" & ct1 & "# and #" & ct2 & "# order by product.pname"

        strbodycol = "Product Name, Product Code"
        strbodywidth = "6000,2000"
        strbodyMF = "1,1"
        stxheader = "Select Invoice Type / Product Wise"

        Call Sk_LoadCusparty(strFun1,
                            1, strFndCol, strFndWidth, strFndMF,
                             1, CONNECTION, 0, "", "", strbody, 0, strbodycol, strbodywidth, strbodyMF,
                             1, CONNECTION, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, stxheader, "", "", False)


        Dim m As Object, mno As Integer, sno As Integer, bn As String, sf As Integer

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CONNECTION.Close()
            Exit Function
        End If
        ' A single row is only the header, so there is nothing to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then CONNECTION.Close() : Exit Function
        ' mno is 1 when both types or neither are ticked, 2 when only row 1 is ticked, and 3 when
        ' only row 2 is ticked.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            mno = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                mno = 2
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                mno = 3
            End If

        End If
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then CONNECTION.Close() : Exit Function
        ' bn joins the column 3 values of the ticked rows with commas. For example, ticks on rows
        ' 2 and 5 give "v2,v5".
        For m = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(m, 1) = 1 Then
                If bn = "" Then
                    bn = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(m, 3)
                Else
                    bn = bn & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(m, 3)
                End If
                sno = sno + 1
                sf = sf + 1
            End If
        Next m
        ' If no product is ticked, every listed product is used.
        If sf = 0 Then
            For m = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If bn = "" Then
                    bn = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(m, 3)
                Else
                    bn = bn & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(m, 3)
                End If
                sno = sno + 1
            Next m
        End If
        SK_FrmCusparty.Close()

        ' These entries store the request so the report can be shown again. DispStack is passed
        ' ByVal, so the caller gets the new depth only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sales Report, Product Bill Wise |PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = ct1
        DispRecord(DispStack, 4) = ct2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(mno)
        DispRecord(DispStack, 8) = bn
        DispRecord(DispStack, 9) = CStr(recordwis)
        Call ProductWiseSaleReportDetail(myform, constring, ct1, ct2, cdt1, cdt2, mno, bn, recordwis, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        CONNECTION.Close()
        Return retval11
    End Function

#End Region

End Class
