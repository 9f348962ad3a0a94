Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

    Function MR_AllPartyPendingOrder_Main_RemarksColmnAdded31122019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String)
        ' Every failing statement is skipped and execution continues with the next one.
        On Error Resume Next
        Dim errfile As New clsPmsErrorLog
        Dim acon As New ADODB.Connection


        acon.Open(constring)
        Dim rssearch As ADODB.Recordset
        Dim DummyVar2 As Object, k As Object
        Dim j As Object
        ' The target form is blanked first, so an early exit leaves it empty.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.label3.Text = ""
        myform.Text = ""



        cdt1 = cddt1
        cdt2 = cddt2

        Dim aqry1 As String, aqry2 As String

        If (UseReportDateUniv = False) Then

            rssearch = New ADODB.Recordset
            rssearch = Nothing
            rssearch = New ADODB.Recordset
            aqry2 = "SELECT yearfrom, yearto,prefix From company"
            rssearch.Open(aqry2, acon, ADODB.CursorTypeEnum.adOpenStatic)
            Dim firstdate3 As Date
            ' A Date equals "12:00:00 AM" only at its default value, so that case counts as no
            ' date given. The company financial year then fills both dates.
            If ((Not IsDate((cdt1)) Or cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM")) Then
                cdt1 = rssearch.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rssearch.Fields("yearto").Value
                cdt1.AddDays(1)
                firstdate3 = rssearch.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            If Not IsNothing(rssearch) Then
                If rssearch.State = 1 Then
                    rssearch.Close()
                    rssearch = Nothing
                End If
            End If

            ' When report dates are not universal, the date dialog always opens. A result of 5
            ' ends the function without a report.
            If (Sk_CallDateDialog(constring, 0)) = 5 Then
                acon.Close()
                Exit Function
            End If
        Else
            ' Here the dialog opens only when a date is unset.
            If ((Not IsDate((cdt1)) Or cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM")) Then
                If (Sk_CallDateDialog(constring, 0)) = 5 Then
                    acon.Close()
                    Exit Function
                End If
            End If
        End If

        Dim ddt1S As String
        Dim ddt2S As String
        ' Dates go month-first to suit the # literals in the queries below, so 5 March 2019 is
        ' written 03/05/2019, with slashes whatever the locale.
        ddt1S = Format(cdt1, "MM\/dd\/yyyy")
        ddt2S = Format(cdt2, "MM\/dd\/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        DummyVar2 = 0


        Dim str As String
        Dim parfield As String, iparfield As String, profield As String, iprofield As String
        Dim parnme As String, profnme As String


        k = ""


        aqry1 = "select distinct party.pname,Party.pcode from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1)left join party on orderin.pcode=party.pcode)left join party as party1 on product.company=party1.pcode where orderin.date between # " & ddt1S & "# and # " & ddt2S & " #   order by Party.pname"
        str = "1000,800"
        iparfield = "1,1"
        parfield = "Select Party, Pcode"


        ' Only saleable products ordered within the range are offered.
        aqry2 = "select distinct Product.pname as pnme,Product.pno1 from (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1 where product.saleable=true and orderin.date between #" & ddt1S & "# And #" & ddt2S & "# order by Product.pname "
        Dim str1 As String = "3000,800"
        iprofield = "1,1"
        profield = "Product,Pno"


        Dim lbl4 = "Show Pending Qty In [-ve] Also"
        Dim lbl3 As Object = "Select [-ve] Qty"
        Dim lmLeftotal1 As Object = "3000"
        Dim Lm2Total1 As Object = "1"

        Dim lbl2 = "Selection For Party Product"
        Call Sk_LoadCusparty(aqry1, 0, parfield, "3000", "1", 1, acon, 0, "", "", aqry2, 0, profield, str1, iprofield, 1, acon, lbl4, 1, lbl3, lmLeftotal1, Lm2Total1, 1, acon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, lbl2, "", "", False)


        ' Rejecting the selection leaves the display stack unchanged.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            acon.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            acon.Close()
            Exit Function
        End If
        Dim j1 = 0
        ' A 1 in column 1 marks a ticked row. Column 3 supplies the value for the comma list.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                If parnme = "" Then
                    parnme = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                Else
                    parnme = parnme & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                End If
                j1 = 1
            End If
        Next
        ' When no party is ticked, every listed party is used.
        If (j1 = 0) Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If parnme = "" Then
                    parnme = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                Else
                    parnme = parnme & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                End If

            Next

        End If

        j1 = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            acon.Close()
            Exit Function
        End If

        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                If profnme = "" Then
                    profnme = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    profnme = profnme & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                j1 = 1
            End If
        Next
        ' When no product is ticked, every listed product is used.
        If (j1 = 0) Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If profnme = "" Then
                    profnme = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    profnme = profnme & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If

            Next

        End If

        DummyVar2 = 0
        ' Row 1 of grid 3 is the option to show negative pending quantities too.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            DummyVar2 = 1
        End If

        ' The form is closed only after all three grids are read.
        SK_FrmCusparty.Close()

        If profnme = "" Then
            acon.Close()
            Exit Function
        End If

        ' This records the request so the report can be shown again. Slot 0 is the title tag, then
        ' form, connection string, formatted dates, raw dates, parties and products.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "All Party Pending Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = ddt1S
        DispRecord(DispStack, 4) = ddt2S
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = parnme
        DispRecord(DispStack, 8) = profnme
        Call MR_PartyWiseOrderSale_RemarksColmnAdded31122019(myform, constring, ddt1S, ddt2S, cdt1, cdt2, parnme, profnme, DummyVar2)
        ' The caller receives the new stack depth under key "1" and the record array under key
        ' "2".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        acon.Close()
        Return retval11

    End Function

End Class
