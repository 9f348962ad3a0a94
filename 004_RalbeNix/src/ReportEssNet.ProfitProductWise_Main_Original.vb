Imports ADODB
Imports System.Collections.Specialized


Partial Public Class ReportEssNet


    Function ProfitProductWise_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With this in force, a failing statement is skipped and the next one runs, so a failed
        ' step lets the report continue with whatever values were already set.
        On Error Resume Next

        Dim m4 As Integer
        Dim mcomment As Integer
        Dim RecordSet21 As Recordset
        Dim StartDate As Date

        Dim cnn As New Connection
        cnn.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_Cols(0)

        myform.Label3.Text = ""
        myform.Text = ""


        Dim cri As String

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            RecordSet21 = New Recordset
            cri = "SELECT yearfrom, yearto,prefix From company"
            RecordSet21.Open(cri, cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A midnight-only date is treated as no date, and the period then falls back to the
            ' first company row's financial year.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = RecordSet21![yearfrom]
                cdt1.AddDays(-1)
                cdt2 = RecordSet21![yearto]
                cdt1.AddDays(1)
                ' StartDate is set only on this path; otherwise the reports get the default Date
                ' value.
                StartDate = RecordSet21![yearfrom]
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RecordSet21.Close()
            ' A return of 5 ends the function with no report and a Nothing result.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cnn.Close()
                Exit Function   'exit from here
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnn.Close()
                    Exit Function
                End If
            End If
        End If
        Dim cdt3, cdt4 As String

        ' These strings go inside # # date literals in the SQL, so they must stay month-first.
        cdt3 = Format(cdt1, "MM\/dd\/yyyy") 'added nov18
        cdt4 = Format(cdt2, "MM\/dd\/yyyy") 'added nov18

        Dim RepChoice As Integer

        cddt1 = cdt1
        cddt2 = cdt2

        SK_FrmCusparty.Check1.Checked = True
        Sk_LoadCusparty("|SL|Sale, Transferout", 1,
                         "Select type", "2000", CStr(1), 1, cnn, 0, "", "Include Margin Column",
                        "select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join saledetail on saledetail.pno1=product.pno1)left join sale on sale.invno=saledetail.invno) where accounttype=2  and sale.invdate between # " & cdt3 & "# and # " & cdt4 & " # union select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join transferoutdetail on transferoutdetail.pno1=product.pno1)left join transferout on transferout.invno=transferoutdetail.invno) where accounttype=2 and transferout.invdate between # " & cdt3 & "# and # " & cdt4 & " # order by pname", 0, "Company Name, Company No", "4000,1000", "1,1", 1, cnn, "Batch wise", 1, "Select type", "2000", CStr(1), 1, cnn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, "Select Invoice Type Company Batch wise", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnn.Close()
            Exit Function   ' exit from here
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cnn.Close()
            Exit Function
        Else
            ' Rows 1 and 2 both ticked or both clear give RepChoice 1. Only row 1 ticked gives 2,
            ' and only row 2 ticked gives 3.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                RepChoice = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    RepChoice = 2
                    mcomment = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        RepChoice = 3
                        m4 = 1
                    End If
                End If
            End If
        End If

        Dim i As Object
        Dim counter, counter1, counter11 As Integer
        Dim cselect, cselect1 As String

        Dim OrderChoice As Integer
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cnn.Close()
            Exit Function
        Else
            ' Column 3 of each ticked row is joined with commas. With no tick, every row is taken,
            ' so "P1,P2" results from either both ticked or none.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then

                    If cselect = "" Then
                        cselect = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)

                    Else
                        ' The codes are joined without quotes, so they enter the IN list exactly
                        ' as the grid shows them.
                        cselect = cselect & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    counter = counter + 1
                    counter11 = counter11 + 1
                End If
            Next

            If counter11 = 0 Then

                '------19apr06
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If cselect = "" Then
                        cselect = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        cselect = cselect & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    counter = counter + 1
                Next
            End If
        End If

        Dim LowExc As Integer

        ' Check1 was set before the dialog opened, so LowExc is 1 unless the user cleared it.
        If SK_FrmCusparty.Check1.Checked = True Then
            LowExc = 1
        Else
            LowExc = 0
        End If

        ' A tick in row 1 of the third grid selects the batch-wise report with product selection.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            OrderChoice = 1
        Else
            OrderChoice = 0
        End If

        ' Reached only when every company row has an empty code column.
        If cselect = "" Then
            MsgBox("No Data In Selected Period")
            cnn.Close()
            Exit Function   ' exit from here
        End If


        If OrderChoice = 1 Then
            cri = "select product.pname, product.pno1 from product where product.company in (" & cselect & ") order by pname "
            ' This reloads MSHFlexGrid1 with products. RepChoice must therefore be read from it
            ' before this call.
            Sk_LoadCusparty(cri, 0, "SELECT PRODUCT,PNO1", "3000,1000", "1,1", 1, cnn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Product Wise Report", "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                cnn.Close()
                Exit Function   ' exit from here
            End If

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnn.Close()
                Exit Function
            End If
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If cselect1 = "" Then
                        cselect1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        cselect1 = cselect1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    counter = counter + 1
                    counter1 = counter1 + 1
                End If
            Next

            If counter1 = 0 Then
                '------19apr06
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If cselect1 = "" Then
                        cselect1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        cselect1 = cselect1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    counter = counter + 1
                Next
            End If
        End If
        '' > ***************** OrderChoice = 1 ********************

        If OrderChoice = 1 Then


            ' In the batch path, slot 9 holds products and slots 10 and 11 hold LowExc and
            ' StartDate. In the plain path these move down by one. Redisplay must read the slots
            ' according to the title path.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Product Wise Profit Analysis|PMS|" & 5
            ' DispRecord must have room for row DispStack and columns up to 11. The caller sees
            ' the new depth only through retval11.
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt3
            DispRecord(DispStack, 4) = cdt4
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(RepChoice)
            DispRecord(DispStack, 8) = cselect
            DispRecord(DispStack, 9) = cselect1
            DispRecord(DispStack, 10) = CStr(LowExc)
            DispRecord(DispStack, 11) = CStr(StartDate)
            nk_ProfitProductWiseBatch_Original(myform, constring, cdt3, cdt4, cdt1, cdt2, RepChoice, cselect, cselect1, LowExc, StartDate, LoginOperator, RptMenuPath, RptLegend, letterformat)



            '' > ***************** OrderChoice = 0 ********************
        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Product Wise Profit Analysis|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt3
            DispRecord(DispStack, 4) = cdt4
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(RepChoice)
            DispRecord(DispStack, 8) = cselect
            DispRecord(DispStack, 9) = CStr(LowExc)
            DispRecord(DispStack, 10) = CStr(StartDate)
            ProfitProductWise_Original(myform, constring, cdt3, cdt4, cdt1, cdt2, RepChoice, cselect, LowExc, StartDate, LoginOperator, RptMenuPath, RptLegend, letterformat)


        End If
        ' retval11 must already exist. It is cleared and refilled on every call, so an earlier
        ' returned reference shows the newest values. Key "1" holds the depth and key "2" holds
        ' the array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cnn.Close()
        Return retval11
    End Function


End Class
