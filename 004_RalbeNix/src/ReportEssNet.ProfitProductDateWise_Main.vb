Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Returns retval11 only after the report runs: key "1" holds the new stack depth and key "2"
    ''' holds DispRecord. Every earlier exit returns Nothing. DispStack is passed ByVal, so the
    ''' caller sees the new depth only through retval11.
    ''' </summary>
    Public Function ProfitProductDateWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim db As New ADODB.Connection
        db.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim frdt As Date
        Dim sqlstring As String
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            sqlstring = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sqlstring, db, CursorTypeEnum.adOpenStatic)
            ' A Date left at its default value compares equal to "12:00:00 AM", so unset dates
            ' fall back to the company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' frdt is only set on this path. Otherwise it stays at the default Date and is
                ' passed on and recorded that way.
                frdt = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the report with no return value.
            Dim retval As Long = Sk_CallDateDialog(constring, 0)
            If retval = 5 Then
                db.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim retval As Long = Sk_CallDateDialog(constring, 0)
                If retval = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If
        Dim forderdate1 As String
        Dim forderdate2 As String
        ' The dates are written month-first because they are placed inside # # date literals in
        ' the SQL below.
        forderdate1 = Format(cdt1, "MM/dd/yyyy")
        forderdate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        sqlstring = "|SL|Sale, Transferout"
        Dim Label3 As String = "Select type"
        Dim Text1 As String = "2000"
        Dim Combo1 As String = "1"
        Dim label4 As String
        ' UNION drops duplicate rows, so a product that was both sold and transferred out is
        ' listed once.
        Dim FirstSchemeName As String = "select distinct(product.pname),product.pno1 from (product left join saledetail on saledetail.pno1=product.pno1) left join sale on sale.invno=saledetail.invno where SALE.invdate between # " & forderdate1 & "# and # " & forderdate2 & " # Union " &
            "select distinct(product.pname),product.pno1 from (product left join transferoutdetail on transferoutdetail.pno1=product.pno1) left join transferout on transferout.invno=transferoutdetail.invno where transferout.invdate between # " & forderdate1 & "# and # " & forderdate2 & " # order by product.pname"
        label4 = FirstSchemeName
        Dim mshtitle As String = "Product Name, Product No"
        Dim wdt As String = "4000,1000"
        Dim flgtitle As String = "1,1"
        Dim tittle As String
        tittle = "Select Invoice Type Product Wise "
        ' The margin box starts ticked, so the margin column is included unless the user clears
        ' it.
        SK_FrmCusparty.Check1.Checked = True
        Sk_LoadCusparty(sqlstring, 1, Label3, Text1, Combo1, 1, db, 0, "", "Include Margin Column", label4, 0, mshtitle, wdt, flgtitle, 1, db, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, tittle, "", "", False)
        Dim DetailIssuePrint As Integer
        Dim SaleBill As Integer
        Dim TRANSFEROUT As Integer
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
                db.Close()
                Exit Function
            End If
            ' Rows 1 and 2 follow the "Sale, Transferout" order. Both or neither ticked gives 1,
            ' only sales gives 2, and only transfers out gives 3.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                DetailIssuePrint = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    DetailIssuePrint = 2
                    SaleBill = 1
                ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    DetailIssuePrint = 3
                    TRANSFEROUT = 1
                End If
            End If
            ' A single row is only the header, meaning no product was listed for the period.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                db.Close()
                Exit Function
            End If
            Dim kk1x As Integer
            Dim Cqty1 As String
            Dim NUMRows As Integer
            Dim RowsChecked As Integer
            RowsChecked = 0
            NUMRows = 0
            For kk1x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                ' Column 3 holds the product number. Ticked rows build a comma list such as
                ' "101,205".
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(kk1x, 1) = 1 Then
                    If Cqty1 = "" Then
                        Cqty1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(kk1x, 3)
                    Else
                        Cqty1 = Cqty1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(kk1x, 3)
                    End If
                    NUMRows = NUMRows + 1
                    RowsChecked = RowsChecked + 1
                End If
            Next
            ' If no product is ticked, every listed product is used.
            If RowsChecked = 0 Then
                For kk1x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If Cqty1 = "" Then
                        Cqty1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(kk1x, 3)
                    Else
                        Cqty1 = Cqty1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(kk1x, 3)
                    End If
                    NUMRows = NUMRows + 1
                Next
            End If
            Dim IncMargin As Integer
            If SK_FrmCusparty.Check1.Checked = True Then
                IncMargin = 1
            Else
                IncMargin = 0
            End If
            If Cqty1 = "" Then
                MsgBox("No Data In Selected Period")
            Else
                Call SK_FrmCusparty.Close()
                ' Slots 3 to 10 hold the same values passed to ProfitProductDateWise below, so the
                ' entry has what is needed to rebuild this report.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Date Wise Profit Analysis" & "|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = forderdate1
                DispRecord(DispStack, 4) = forderdate2
                DispRecord(DispStack, 5) = CStr(Module1.cdt1)
                DispRecord(DispStack, 6) = CStr(Module1.cdt2)
                DispRecord(DispStack, 7) = CStr(DetailIssuePrint)
                DispRecord(DispStack, 8) = Cqty1
                DispRecord(DispStack, 9) = CStr(IncMargin)
                DispRecord(DispStack, 10) = CStr(frdt)
                Call ProfitProductDateWise(myform, constring, forderdate1, forderdate2, cdt1, cdt2, DetailIssuePrint, Cqty1, IncMargin, frdt, LoginOperator, RptMenuPath, RptLegend, letterformat)
                ' Cleared first so retval11 holds only this run's two entries.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)
                db.Close()
                Return retval11
            End If
        End If
        db.Close()
    End Function
End Class
