Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Partial Public Class ReportEssNet

    Public Function CreditReportBreakExp_g(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and the next one runs, so a missing product, party or
        ' area row leaves cells blank instead of stopping the report.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim cn As New Connection
        cn.Open(constring)
        ' The grid is cleared first so rows from an earlier run do not remain.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        Dim i As Integer, adddate As Date, cround As Integer, depDate As Date, colno As Integer, cashcr As Double
        Dim rowno As Integer
        Dim rowcr As String, rowex As String, rowsr As String
        Dim papername As String = ""
        Dim copycr As String, copysr As String, copyex As String

        Dim TCAMOUNT As Double, lastcreditno As Integer
        Dim rsCreditDetail As Recordset = New Recordset
        Dim rs As Recordset = New Recordset 'creditdetail
        Dim rs2 As Recordset = New Recordset 'party
        Dim rs3 As Recordset = New Recordset 'district
        Dim rs5 As Recordset = New Recordset 'credit
        Dim rs6 As Recordset = New Recordset 'product
        Dim rs13 As Recordset = New Recordset 'area
        rs.Index = "creditdetail1"
        rs2.Index = "party1"
        rs3.Index = "district1"
        rs5.Index = "credit1"
        rs6.Index = "product1"
        rs2.Index = "party1"
        rs13.Index = "area1"
        Dim headings(12), cl As String, ss As String
        cdt1 = cddt1 : cdt2 = cddt2
        Dim q As String, dt1 As String, dt2 As String
        If Not UseReportDateUniv Then
            Dim rc1 As New Recordset

            q = "SELECT yearfrom, yearto,prefix From company"
            rc1.Open(q, cn, 3, -1)
            ' A date equal to "12:00:00 AM" counts as not chosen, and the range falls back to the
            ' company's yearfrom and yearto.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rc1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rc1.Fields("yearto").Value
                cdt1.AddDays(1)
                adddate = rc1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rc1.Close()
            ' A return of 5 from the date dialog ends the function before the grid is filled, so
            ' nothing is returned.
            If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else 'useuniv
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        i = 0

        myform.MSHFlexGrid1.Rows = 4
        myform.MSHFlexGrid1.Cols = 12
        myform.MSHFlexGrid1.fixedRows = 1
        myform.text = "Product Wise Credit Report (Breakage/Expiry)"
        myform.Label3.Text = "Product Wise Credit Report (Breakage/Expiry) From " & Format(cdt1, "dd/MM/yyyy") & " To " & Format(cdt2, "dd/MM/yyyy")

        headings(1) = "C.No." : headings(2) = "C. Date" : headings(3) = "Product Name"
        headings(4) = "Company Name" : headings(5) = CStr(BatchName(constring)) : headings(6) = "Qty"
        headings(7) = "Free" : headings(8) = "Amount" : headings(9) = "Status"
        headings(10) = "Party Name" : headings(11) = "Head Quarter" : headings(12) = "Area"
        i = 0
        Do
            ' The headings array is 1-based, so column i takes headings(i + 1).
            myform.MSHFlexGrid1.TextMatrix(0, i) = headings(i + 1)
            i = i + 1
        Loop Until i = 12
        myform.MSHFlexGrid1.ColWidth(0) = 1000
        myform.MSHFlexGrid1.ColWidth(1) = 1500
        myform.MSHFlexGrid1.ColWidth(2) = 3000
        myform.MSHFlexGrid1.ColWidth(3) = 3000
        myform.MSHFlexGrid1.ColWidth(4) = 1500
        myform.MSHFlexGrid1.ColWidth(5) = 1000
        myform.MSHFlexGrid1.ColWidth(6) = 1000
        myform.MSHFlexGrid1.ColWidth(7) = 1500
        myform.MSHFlexGrid1.ColWidth(8) = 2000
        myform.MSHFlexGrid1.ColWidth(9) = 3000
        myform.MSHFlexGrid1.ColWidth(10) = 2500
        myform.MSHFlexGrid1.ColWidth(11) = 2500

        ' Alignment 1 is left-centre and 7 is right-centre. Qty, Free and Amount are
        ' right-aligned.
        myform.MSHFlexGrid1.ColAlignment(0) = 1
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignment(2) = 1
        myform.MSHFlexGrid1.ColAlignment(3) = 1
        myform.MSHFlexGrid1.ColAlignment(4) = 1
        myform.MSHFlexGrid1.ColAlignment(5) = 7
        myform.MSHFlexGrid1.ColAlignment(6) = 7
        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignment(8) = 1
        myform.MSHFlexGrid1.ColAlignment(9) = 1
        myform.MSHFlexGrid1.ColAlignment(10) = 1
        myform.MSHFlexGrid1.ColAlignment(11) = 1
        myform.Frame2.Visible = True
        rowno = 1

        Dim crno As String = ""
        Dim strsr As String, stryr As String
        Dim cstatus As String
        Dim srVal As Double, excise As Double, visdate As String, qty As Integer
        Dim repqty As Double
        If rsCreditDetail.State = ObjectStateEnum.adStateOpen Then rsCreditDetail.Close()
        ' The date literals use dt1 and dt2, already formatted month-first. Only
        ' Breakage and Expiry detail lines are selected, ordered numerically by credit number.
        Dim sq = "select creditdetail.* from creditdetail where (creditno in (select credit.creditno from credit where creditdate between #" & dt1 & "# and #" & dt2 & "#) and (status='B' or status='E')) order by val(creditno)"

        rsCreditDetail.Open(sq, cn, 3, -1)
        Dim grandtotal As Double = 0
        If rsCreditDetail.RecordCount > 0 Then
            rsCreditDetail.MoveFirst()
        End If
        Do While Not rsCreditDetail.EOF
            myform.MSHFlexGrid1.TextMatrix(rowno, 0) = LTrim(RTrim(Val(rsCreditDetail.Fields("creditno").Value)))
            If Not IsDBNull(rsCreditDetail.Fields("creditno").Value) Then
                crno = rsCreditDetail.Fields("creditno").Value
                If rs5.State = ObjectStateEnum.adStateOpen Then rs5.Close()
                rs5.Open("select * from credit where creditno ='" & Replace(crno, "'", "''") & "'", G_con, 3, -1)

            End If
            ' When creditno is null, rs5 is not reopened and still holds the previous line's
            ' credit, which then supplies the date and party.
            If rs5.RecordCount > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 1) = Format(rs5.Fields("creditdate").Value, "dd/MM/yy")

            Else
                myform.MSHFlexGrid1.TextMatrix(rowno, 1) = ""

            End If


            If rs6.State = ObjectStateEnum.adStateOpen Then rs6.Close()
            rs6.Open("select * from product where pno1 =" & rsCreditDetail.Fields("pno1").Value, G_con, 3, -1)

            If rs6.RecordCount > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 2) = rs6.Fields("pname").Value
            Else
                myform.MSHFlexGrid1.TextMatrix(rowno, 2) = ""
            End If

            If rs2.State = ObjectStateEnum.adStateOpen Then rs2.Close()
            ' The product's company code is looked up as a party code, so the maker comes from the
            ' party table.
            rs2.Open("select * from party where pcode =" & rs6.Fields("company").Value, G_con, 3, -1)
            If rs2.RecordCount > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 3) = rs2.Fields("pname").Value
            Else
                myform.MSHFlexGrid1.TextMatrix(rowno, 3) = ""
            End If

            myform.MSHFlexGrid1.TextMatrix(rowno, 4) = rsCreditDetail.Fields("batchno").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 5) = rsCreditDetail.Fields("quantity").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 6) = rsCreditDetail.Fields("quantityfree").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(rsCreditDetail.Fields("amount").Value, "########0.00")

            ' The query returns only B and E, so the F and P branches do not match rows here.
            If rsCreditDetail.Fields("status").Value = "F" Then
                cstatus = "Sales Return"
            ElseIf rsCreditDetail.Fields("status").Value = "B" Then
                cstatus = "Breakage"
            ElseIf rsCreditDetail.Fields("status").Value = "E" Then
                cstatus = "Expired"
            ElseIf rsCreditDetail.Fields("status").Value = "P" Then
                cstatus = "Price Diff."
            End If
            myform.MSHFlexGrid1.TextMatrix(rowno, 8) = cstatus


            If rs2.State = ObjectStateEnum.adStateOpen Then rs2.Close()
            ' rs2 is reused here for the credit's own party. The left join keeps a party that has
            ' no district.
            rs2.Open("select party.*,district.districtname from party left join district on party.partydistrict=district.districtno  where pcode =" & rs5.Fields("pcode").Value, G_con, 3, -1)
            If rs2.RecordCount > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 9) = rs2.Fields("pname").Value


                myform.MSHFlexGrid1.TextMatrix(rowno, 10) = rs2.Fields("districtname").Value

            End If

            If rs13.State = ObjectStateEnum.adStateOpen Then rs13.Close()
            ' The area lookup depends on partydistrict from the party row just read.
            rs13.Open("SELECT area.areaname, district.districtno From district INNER Join area On district.areano = area.areano where district.districtno= " & rs2.Fields("partydistrict").Value.ToString, G_con, 3, -1)

            If rs13.RecordCount > 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 11) = rs13.Fields("areaname").Value
            End If

            ' The amount is summed unrounded and rounded to two decimals only when shown.
            grandtotal = grandtotal + rsCreditDetail.Fields("amount").Value

            ' The grid starts with 4 rows: a heading row and three spare rows. Adding one row per
            ' record keeps the total row at rowno + 2 inside the grid.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rowno = rowno + 1
            rsCreditDetail.MoveNext()
        Loop

        myform.Show()
        ' rowno - 1 is the count of lines listed. For example, 5 lines give rowno 6, and "Total
        ' :5" goes in row 8 of a 9-row grid.
        myform.MSHFlexGrid1.TextMatrix(rowno + 2, 3) = "Total :" & LTrim(RTrim(Str(rowno - 1)))
        myform.MSHFlexGrid1.TextMatrix(rowno + 2, 7) = Format(grandtotal, "########0.00")
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        rowno = rowno + 1

        CloseRecordsetsAndConnection(cn, rsCreditDetail, rs5, rs6, rs2, rs13)

    End Function

End Class
