Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.FileIO
Imports System

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the date range, invoice types and products, records the choice on the view stack,
    ''' runs the report and returns retval11. It returns nothing when the picker is rejected or
    ''' gives no rows or names.
    ''' </summary>
    Function AnalysisProductParty_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any runtime error moves on to the next statement instead of ending the function.
        On Error Resume Next
        Dim Errlog As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        Dim I As Object
        Dim qrystr As String
        Dim cfdt1 As String
        Dim cfdt2 As String
        Dim zoomcaption As String
        Dim qrystrs As String
        Dim typ As Integer
        Dim c As Integer
        conn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.label3.text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim cb As New ADODB.Recordset
            qrystr = "SELECT yearfrom, yearto,prefix From company"
            cb.Open(qrystr, conn, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date prints as "12:00:00 AM", so this treats a blank date as missing.
            If IsDate(Module1.cdt1) = True And cdt1 <> "12:00:00 AM" And IsDate(Module1.cdt2) = True And cdt2 <> "12:00:00 AM" Then
                cdt1 = cddt1
                cdt2 = cddt2
            Else
                cdt1 = CDate(cb.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(cb.Fields("yearto").Value)
                cdt1.AddDays(1)
                Dim yrf As Date = CDate(cb.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            End If
            cb.Close()
            ' A return of 5 ends the function before any report is built.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
        Else
            If IsDate(Module1.cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(Module1.cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
            End If
        End If
        ' The # date literals in the query read as month/day/year, so both ends are fixed to
        ' MM/dd/yyyy.
        cfdt1 = Format(Module1.cdt1, "MM\/dd\/yyyy")
        cfdt2 = Format(Module1.cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim fldsname As String
        fldsname = "|SL|Sale,Transfer Out"
        ' UNION lists a product only once when it has both sale and transfer-out lines in the
        ' range.
        qrystrs = "SELECT product.pname,product.pno1 FROM (product RIGHT JOIN saledetail ON SALEDETAIL.pno1=product.pno1) RIGHT JOIN SALE ON SALE.invno=SALEDETAIL.invno WHERE SALE.invdate between # " & cfdt1 & "# and # " & cfdt2 & _
            "# UNION SELECT product.pname,product.pno1 FROM (product RIGHT JOIN TRANSFEROUTdetail ON TRANSFEROUTDETAIL.pno1=product.pno1) RIGHT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTDETAIL.invno WHERE TRANSFEROUT.invdate between # " & cfdt1 & "# and # " & cfdt2 & "#  ORDER BY PRODUCT.PNAME,PRODUCT.PNO1"
        zoomcaption = "Select Invoice Type / Product Wise"
        Call Sk_LoadCusparty(fldsname, 1, , 3000, "1,1", 1, conn, , , , qrystrs, , "Product Name,Code", "3000,1000", "1,1", 1, conn, , , , , , , , , , , , , , , , , , , , , , , , zoomcaption)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conn.Close()
        Else
            ' One row is only the header, so there is nothing to pick.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then conn.Close() : Exit Function
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                typ = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                typ = 2
            End If
            ' And binds tighter than Or: both types checked, or neither checked, gives 3 (all
            ' types).
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                typ = 3
            End If
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then conn.Close() : Exit Function
            Dim ccode As String
            Dim cnam As String
            ' Names are joined as "A,B". A code is kept only when exactly one product is checked.
            For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 1) = 1 Then
                    If cnam = "" Then
                        cnam = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    Else
                        cnam = cnam & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    End If
                    c = c + 1
                    If c = 1 Then
                        ccode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 2)
                    Else
                        ccode = ""
                    End If
                End If
            Next
            ' With no product checked, every listed product is used.
            If c = 0 Then
                For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If cnam = "" Then
                        cnam = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    Else
                        cnam = cnam & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    End If
                Next
            End If
            If cnam = "" Then conn.Close() : Exit Function
            Call SK_FrmCusparty.Close()
            ' The ten slots keep all inputs so the report can be rerun from the stack.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = " Sales Report, Product Wise Party Report|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cfdt1
            DispRecord(DispStack, 4) = cfdt2
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)
            DispRecord(DispStack, 7) = CStr(typ)
            DispRecord(DispStack, 8) = cnam
            DispRecord(DispStack, 9) = ccode
            Call AnalysisProductParty(myform, constring, cfdt1, cfdt2, Module1.cdt1, Module1.cdt2, typ, cnam, ccode, LoginOperator, RptMenuPath, RptLegend, letterformat)
            retval11.Clear()
            ' DispStack is passed ByVal, so the new depth reaches the caller only through this
            ' key.
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            conn.Close()
            Return (retval11)
        End If
    End Function
End Class
