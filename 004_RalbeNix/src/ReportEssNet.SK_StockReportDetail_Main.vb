Partial Public Class ReportEssNet
    ''' <summary>
    ''' Asks for a period and report options, records them as a history entry, runs the detailed
    ''' stock report, and returns retval11, or Nothing when the user cancels or rejects.
    ''' </summary>
    Function SK_StockReportDetail_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath$ = "", Optional ByVal RptLegend$ = "", Optional ByVal letterformat As Integer = 0) As Object
        ' From here on, any failing statement is skipped and execution carries on with the next
        ' one.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim myconn As New ADODB.Connection
        myconn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rsd8d As New ADODB.Recordset
            Dim sql8d As String
            sql8d = "SELECT yearfrom, yearto,prefix From company"
            rsd8d.Open(sql8d, myconn, 3, -1)
            ' A date that is invalid or equals the bare time "12:00:00 AM" counts as unset, and
            ' the company's financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsd8d.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsd8d.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim stockvaluedate As Date = rsd8d.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsd8d.Close()
            Dim rv8d As Integer
            ' A return value of 5 ends the function without running a report.
            rv8d = Sk_CallDateDialog(constring, 0)
            If rv8d = 5 Then myconn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim rv8d As Integer
                rv8d = Sk_CallDateDialog(constring, 0)
                If rv8d = 5 Then myconn.Close() : Exit Function
            End If
        End If


        Dim fromdate$
        Dim todate$
        ' Month-first format is needed because these strings go inside #...# date literals in the
        ' SQL.
        fromdate = Format(cdt1, "MM/dd/yyyy")
        todate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim cusCriteria$
        Dim cusSql$
        Dim cusCaption$
        Dim cuswidth1$ 'width
        Dim cuswidth2$ ' visible
        cusCriteria = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        cusSql = "SELECT"
        cuswidth1 = "3000"
        cuswidth2 = "1"

        Dim sql1$, sql2$, sql3$, sql4$
        sql1 = "Select Distinct Party.pname As Company From ((Purchase INNER JOIN Purchasedetail On Purchase.Sno = Purchasedetail.Sno) INNER JOIN Product On Purchasedetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode Where Purchase.Sdate Between #" & fromdate & "# And #" & todate & "#"
        sql2 = "Select Distinct Party.pname As Company From ((Transferin INNER JOIN Transferindetail On Transferin.Sno = Transferindetail.Sno) INNER JOIN Product On Transferindetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode Where Transferin.Sdate Between #" & fromdate & "# And #" & todate & "# "
        sql3 = "Select Distinct Party.pname As Company From ((Sale INNER JOIN Saledetail On Sale.invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode Where Sale.Invdate Between #" & fromdate & "# And #" & todate & "#"
        sql4 = "Select Distinct Party.pname As Company From ((Transferout INNER JOIN Transferoutdetail On Transferout.invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode Where Transferout.Invdate Between #" & fromdate & "# And #" & todate & "# "
        Dim cussql12$
        ' Union drops duplicates, so a manufacturer with movements in several of the four tables
        ' appears only once, sorted by name.
        cussql12 = sql1 & " Union " & sql2 & " Union " & sql3 & " Union " & sql4 & " Order By Company"

        Dim cusCaption1$
        cusCaption1 = "COMPANY NAME"
        Dim cuswidth11 As String
        Dim cuswidth21 As String
        cuswidth11 = "3000"
        cuswidth21 = "1"

        Dim cusCaptiona As String

        cusCaptiona = "Select Invoice Type Company Wise Report "
        Call Sk_LoadCusparty(cusCriteria, 1, cusSql, cuswidth1, cuswidth2, 1, myconn, 1, "Increase/Decrease Closing Stock%", "Only Stock", cussql12, 0, cusCaption1, cuswidth11, cuswidth21, 1, myconn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cusCaptiona, "", "", False)

       
        ' When the dialog is rejected, no report runs and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            myconn.Close()
        Else
            

            Dim cvflag11 As Integer
            Dim cvflag12 As Integer
            Dim cvflag13 As String = ""
            Dim cvflag14 As Integer
            Dim cvb As Integer
            Dim cvc As Integer
            Dim i As Integer
           
            ' A single row is only the header, so there are no options to read.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                myconn.Close()
                Exit Function
            End If

            ' Row 1 ticked alone gives 1, row 2 ticked alone gives 2, and both ticked or neither
            ' ticked gives 3.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    cvflag11 = 3
                Else
                    cvflag11 = 1
                End If

            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    cvflag11 = 2
                Else
                    cvflag11 = 3
                End If
            End If

            
            ' Builds a quoted list for SQL, for example 'A','B'. If no manufacturer is ticked,
            ' every listed one is used.
            cvb = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If cvflag13 = "" Then
                        cvflag13 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        cvflag13 = cvflag13 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    cvb = 1
                End If
            Next
           
            If cvb = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If cvflag13 = "" Then
                        cvflag13 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        cvflag13 = cvflag13 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                Next
            End If

            ' The sign becomes a direction flag and the value becomes its magnitude: -5 gives 2
            ' and 5, 5 gives 1 and 5. Non-numeric text reads as 0.
            If Val(SK_FrmCusparty.Text1.Text) < 0 Then
                cvflag12 = 2
                cvflag14 = -Val(SK_FrmCusparty.Text1.Text)
            Else
                cvflag12 = 1
                cvflag14 = Val(SK_FrmCusparty.Text1.Text)

            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                cvc = 1
            End If
            ' The form is closed only after every grid and field value has been read.
            SK_FrmCusparty.Close()
            ' The history entry stores the same values, in the same order, as the report call
            ' below.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Comparative Analysis, All SOPC Report" & "|PMS|" & 3
            DispRecord(DispStack, 1) = myform

            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(cdt1)
            DispRecord(DispStack, 4) = CStr(cdt2)
            DispRecord(DispStack, 5) = CStr(cvflag11)
            DispRecord(DispStack, 6) = CStr(cvc)
            DispRecord(DispStack, 7) = fromdate
            DispRecord(DispStack, 8) = todate
            DispRecord(DispStack, 9) = cusCaption
            DispRecord(DispStack, 10) = cvflag13
            DispRecord(DispStack, 11) = CStr(cvflag12)
            DispRecord(DispStack, 12) = CStr(cvflag14)

            Call SK_StockReportDetail(myform, constring, cdt1, cdt2, cvflag11, cvc, fromdate, todate, cusCaption, cvflag13, cvflag12, cvflag14, LoginOperator)


            ' retval11 is a shared field that each call clears and refills. Key "1" holds the
            ' stack index and key "2" holds the records.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            myconn.Close()

            Return retval11
        End If

    End Function


End Class
