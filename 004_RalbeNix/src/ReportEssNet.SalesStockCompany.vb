Option Strict Off
Option Explicit On
Imports ADODB

Partial Public Class ReportEssNet
    Sub SalesStockCompany(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, _
                          ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal QTYPE As Integer, ByVal cCode As Object, _
                          ByVal Loginoperator As String)
        On Error Resume Next
        p_Dt1 = Replace(p_Dt1, "#", "")
        p_Dt2 = Replace(p_Dt2, "#", "")
        Dim objerrohandle As New clsPmsErrorLog
        Dim mpdbcon As New ADODB.Connection
        mpdbcon.Open(constring)

        Dim processid_K As Integer
        Dim sundry1, sundry2, sundry3, sundry4, value1, value2, v1 As Double
        Dim v2, v5, v6, v7, v8, v9 As Double
        Dim v11, v12, v14, v15, v16, v17 As Double
        Dim sundry6, sundry7, vopbv As Double
        Dim open_dt, str_process2 As String
        Dim Dt1 As New ADODB.Recordset
        Dim Dt2 As New ADODB.Recordset
        Dim Dt3 As New ADODB.Recordset
        Dim Dt4 As New ADODB.Recordset
        Dim Dt5 As New ADODB.Recordset
        Dim Dt6 As New ADODB.Recordset
        Dim Dt7 As New ADODB.Recordset
        Dim Dt8 As New ADODB.Recordset
        Dim Dt9 As New ADODB.Recordset
        Dim PrdCode As String
        Dim totrow As Integer
        Dim i As Integer
        Dim tempflg As Integer
        Dim frtotal(13), tot(13) As Object
        PrdCode = ""
        totrow = 0
        tempflg = 0
        For i = 1 To 7
            tot(i) = 0
        Next
        myform.MSHFlexGrid1.Rows = 7
        myform.MSHFlexGrid1.set_Cols(13)
        myform.MSHFlexGrid1.fixedrows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "OP QTY")
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "OP STOCK VALUE")
        myform.MSHFlexGrid1.set_ColWidth(2, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "OP STOCK %")
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "PURCHASE QTY")
        myform.MSHFlexGrid1.set_ColWidth(4, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "PURCHASE AMT")
        myform.MSHFlexGrid1.set_ColWidth(5, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "PURCHASE %")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "SALES QTY")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "SALES AMT")
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "SALES %")
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "CL STOCK QTY")
        myform.MSHFlexGrid1.set_ColWidth(10, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "CL STOCK AMT")
        myform.MSHFlexGrid1.set_ColWidth(11, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 12, "CL STOCK %")
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)


        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Text = "|| Comparative Analysis Company Wise SOPC ||"
        myform.Label3.Text = "Company Wise SOPC Comparative Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        value2 = 0
        v5 = 0
        totrow = 1

        Dt2 = Nothing
        Dt2 = New ADODB.Recordset
        Dt2.Open("select * from product where product.company=" & LTrim(RTrim(Str(cCode))), mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If QTYPE = 1 Then 'sales
            Dt3 = Nothing
            Dt3 = New ADODB.Recordset
            Dt3.Open("select sum((quantity*rate)-discount) as sss201 from saledetail where " & "(pno1 in " & "(select product.pno1 from product where company=" & LTrim(RTrim(Str(cCode))) & ")" & " and ((invno in (select sale.invno from sale where invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        End If
        If QTYPE = 2 Then 'sales transfer
            Dt4.Open("select sum((quantity*rate)-discount) as sss201 from transferoutdetail where " & "(pno1 in " & "(select product.pno1 from product where company=" & LTrim(RTrim(Str(cCode))) & ")" & " and ((invno in (select transferout.invno from transferout where invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        End If
        If QTYPE = 1 Then 'purchase
            Dt5.Open("select sum((qtybilled*purchaserate)-discountamount) as sss201 from purchasedetail where " & "(pno1 in" & "(select product.pno1 from product where company=" & LTrim(RTrim(Str(cCode))) & ")" & " and (sno in " & "(select purchase.sno from purchase where sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#)))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        End If
        If QTYPE = 2 Then 'purchase trasfer 
            Dt6.Open("select sum((qtybilled*purchaserate)-discountamount) as sss201 from transferindetail where " & "(pno1 in" & "(select product.pno1 from product where company=" & LTrim(RTrim(Str(cCode))) & ")" & " and ((sno in " & "(select transferin.sno from transferin where sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        End If
        sundry3 = 0
        sundry4 = 0
        If Dt2.RecordCount > 0 Then Dt2.MoveFirst()
        Do While Not Dt2.EOF
            PrdCode = (Dt2.Fields("pno1").Value)
            If Dt9.State = ADODB.ObjectStateEnum.adStateOpen Then Dt9.Close()
            Dt9 = Nothing
            Dt9 = New ADODB.Recordset
            Dt9.Open("select * from stock WHERE pno1=" & LTrim(RTrim(Str(PrdCode))) & " order by stock.pno2 asc", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Dt9.RecordCount > 0 Then Dt9.MoveLast()
            v7 = 0
            v6 = 0
            v7 = ReturnOpeningStock(Dt2.Fields("pno1").Value, cdt1.AddDays(-1), constring, "", "")
            If Not IsDBNull(Dt9.Fields("purchaserate").Value) Then
                v6 = Format(Val(v7 * Dt9.Fields("purchaserate").Value), "########0.00")
            End If
            sundry3 = Val(sundry3) + Val(v6)
            Dt2.MoveNext()
        Loop
        'closing

        If Dt2.RecordCount > 0 Then Dt2.MoveFirst()
        Do While Not Dt2.EOF
            PrdCode = (Dt2.Fields("pno1").Value)
            If Dt9.State = ADODB.ObjectStateEnum.adStateOpen Then Dt9.Close()
            Dt9 = Nothing
            Dt9 = New ADODB.Recordset
            Dt9.Open("select * from stock WHERE pno1=" & LTrim(RTrim(Str(PrdCode))) & " order by stock.pno2 asc", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Dt9.RecordCount > 0 Then Dt9.MoveLast()
            v7 = 0
            v6 = 0
            v7 = ReturnOpeningStock(Dt2.Fields("pno1").Value, cdt2.AddDays(1), constring, "", "")
            If Not IsDBNull(Dt9.Fields("purchaserate").Value) Then
                v6 = Format(Val(v7 * Dt9.Fields("purchaserate").Value), "########0.00")
            End If
            sundry4 = Val(sundry4) + Val(v6)
            Dt2.MoveNext()
        Loop

        sundry1 = 0
        If QTYPE = 1 Then 'sales
            If Not IsDBNull(Dt3.Fields("sss201").Value) Then
                sundry1 = Format(Dt3.Fields("sss201").Value, "########0.00")
            End If
        End If
        If QTYPE = 2 Then 'sales transfer
            If Not IsDBNull(Dt4.Fields("sss201").Value) Then
                sundry1 = Val(sundry1) + Format(Dt4.Fields("sss201").Value, "########0.00")
            End If
        End If

        sundry2 = 0
        If QTYPE = 1 Then 'purchase
            If Not IsDBNull(Dt5.Fields("sss201").Value) Then
                sundry2 = Format(Dt5.Fields("sss201").Value, "########0.00")
            End If
        End If
        If QTYPE = 2 Then 'purchase trasfer 
            If Not IsDBNull(Dt6.Fields("sss201").Value) Then
                sundry2 = Val(sundry2) + Format(Dt6.Fields("sss201").Value, "########0.00")
            End If
        End If

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellBACKCOLOR = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, "Opening Stock AMT : ")
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellBACKCOLOR = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(totrow, 1, Format(Val(sundry3), "########0.00"))
        totrow = totrow + 1

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, "Total Purchase During Period : ")
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 1, Format(Val(sundry2), "########0.00"))
        totrow = totrow + 1

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, "Total Sales During Period : ")

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 1, Format(Val(sundry1), "########0.00"))
        totrow = totrow + 1
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellBACKCOLOR = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, "Closing Stock AMT : ")

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellBACKCOLOR = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(totrow, 1, Format(Val(sundry4), "########0.00"))

        v14 = 0
        v9 = 0
        vopbv = 0
        v17 = 0
        totrow = totrow + 2

        Dt8 = Nothing
        Dt8 = New ADODB.Recordset
        Dt8.Open("select * from product where product.company=" & LTrim(RTrim(Str(cCode))), mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        If Dt8.RecordCount > 0 Then Dt8.MoveFirst()
        Do While Not Dt8.EOF

            Dim ProCount As Integer
            Dim ProCount2 As Long
            ProCount = Dt8.AbsolutePosition
            ProCount2 = ProCount
            open_dt = "Comparative Analysis, Company Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(ProCount2) = 1 Then
                processid_K = pmsSetProcess("Please Wait !!! Preparing Report.....", open_dt)
            Else
                If pmsProcessStatus(processid_K, "") = True Then
                    mpdbcon.Close()
                    Exit Sub
                End If
            End If

            str_process2 = "Gathering Information....."
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, Dt8.Fields("pname").Value)

            sundry6 = 0
            sundry7 = 0
            PrdCode = Dt8.Fields("pno1").Value
            If Dt9.State = ADODB.ObjectStateEnum.adStateOpen Then Dt9.Close()
            Dt9 = Nothing
            Dt9 = New ADODB.Recordset

            Dt9.Open("select * from stock WHERE pno1=" & LTrim(RTrim(Str(PrdCode))) & " order by pno2 asc", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Dt9.RecordCount > 0 Then Dt9.MoveLast()
            v7 = 0
            v6 = 0
            v7 = ReturnOpeningStock(PrdCode, cdt1.AddDays(-1), constring, "", "")
            If Dt9.RecordCount > 0 And Not IsDBNull(Dt9.Fields("purchaserate").Value) Then
                v6 = Format((v7 * Dt9.Fields("purchaserate").Value), "########0.00")
            End If
            sundry6 = sundry6 + Val(v6)
            sundry7 = sundry7 + v7

            myform.MSHFlexGrid1.set_TextMatrix(totrow, 1, Format(Val(sundry7), "########0"))
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 2, Format(Val(sundry6), "########0.00"))

            vopbv = Val(vopbv) + Val(sundry6)
            v8 = 0
            If sundry6 <> 0 And sundry3 <> 0 Then v8 = Val(sundry6 / sundry3) * 100
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 3, Format(Val(v8), "########0.00"))

            'purchase
            v1 = Dt8.Fields("pno1").Value
            If Dt5.State = ADODB.ObjectStateEnum.adStateOpen Then Dt5.Close()
            Dt5 = Nothing
            Dt5 = New ADODB.Recordset
            Dt5.Open("select sum((qtybilled*purchaserate)-discountamount) as sss211,sum(qtybilled+qtyfree+qtyrepl) as qsss211 from purchasedetail where " & "((pno1 =" & LTrim(RTrim(Str(v1))) & ")" & " and ((sno in " & "(select purchase.sno from purchase where sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If Dt6.State = ADODB.ObjectStateEnum.adStateOpen Then Dt6.Close()
            Dt6 = Nothing
            Dt6 = New ADODB.Recordset
            Dt6.Open("select sum((qtybilled*purchaserate)-discountamount) as sss211,sum(qtybilled+qtyfree+qtyrepl) as qsss211 from transferindetail where " & "((pno1 =" & LTrim(RTrim(Str(v1))) & ")" & " and ((sno in " & "(select transferin.sno from transferin where sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            v2 = 0
            If QTYPE = 1 Then 'purchase
                If Not IsDBNull(Dt5.Fields("qsss211").Value) Then
                    v2 = Dt5.Fields("qsss211").Value
                End If
            End If
            If QTYPE = 2 Then 'purchase trasfer
                If Not IsDBNull(Dt6.Fields("qsss211").Value) Then
                    v2 = Val(v2) + Dt6.Fields("qsss211").Value
                End If
            End If

            value1 = 0
            If QTYPE = 1 Then 'purchase
                If Not IsDBNull(Dt5.Fields("sss211").Value) Then
                    value1 = Dt5.Fields("sss211").Value
                End If
            End If
            If QTYPE = 2 Then 'purchase trasfer
                If Not IsDBNull(Dt6.Fields("sss211").Value) Then
                    value1 = Val(value1) + Dt6.Fields("sss211").Value
                End If
            End If

            If Not IsDBNull(v2) Then
                myform.MSHFlexGrid1.set_TextMatrix(totrow, 4, Format(IIf(IsDBNull(v2), 0, Val(v2)), ("########0.00")))
            End If
            If Not IsDBNull(value1) Then
                myform.MSHFlexGrid1.set_TextMatrix(totrow, 5, Format(IIf(IsDBNull(value1), 0, Val(value1)), "########0.00"))

            End If
            v9 = Val(v9) + Val(value1)
            v8 = 0
            If value1 <> 0 And sundry2 <> 0 Then v8 = Val(value1 / sundry2) * 100
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 6, Format(Val(v8), "########0.00"))

            'sales
            v1 = Dt8.Fields("pno1").Value
            If Dt1.State = ADODB.ObjectStateEnum.adStateOpen Then Dt1.Close()
            Dt1 = Nothing
            Dt1 = New ADODB.Recordset
            Dt1.Open("select sum((quantity*rate)-discount) as sss211,sum(quantity+freequantity+repqty) as qsss211 from saledetail where " & "((pno1 =" & LTrim(RTrim(Str(v1))) & ")" & " and ((invno in " & "(select sale.invno from sale where invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If Dt7.State = ADODB.ObjectStateEnum.adStateOpen Then Dt7.Close()
            Dt7 = Nothing
            Dt7 = New ADODB.Recordset
            Dt7.Open("select sum((quantity*rate)-discount) as sss211,sum(quantity+freequantity+repqty) as qsss211 from transferoutdetail where " & "((pno1 =" & LTrim(RTrim(Str(v1))) & ")" & " and ((invno in " & "(select transferout.invno from transferout where invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#))))", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            v11 = 0
            If QTYPE = 1 Then 'sales
                If Not IsDBNull(Dt1.Fields("qsss211").Value) Then
                    v11 = Dt1.Fields("qsss211").Value
                End If
            End If
            If QTYPE = 2 Then 'sales transfer
                If Not IsDBNull(Dt7.Fields("qsss211").Value) Then
                    v11 = Val(v11) + Dt7.Fields("qsss211").Value
                End If
            End If
            v12 = 0
            If QTYPE = 1 Then 'sales
                If Not IsDBNull(Dt1.Fields("sss211").Value) Then
                    v12 = Dt1.Fields("sss211").Value
                End If
            End If
            If QTYPE = 2 Then 'sales transfer
                If Not IsDBNull(Dt7.Fields("sss211").Value) Then
                    v12 = Val(v12) + Dt7.Fields("sss211").Value
                End If
            End If

            myform.MSHFlexGrid1.set_TextMatrix(totrow, 7, Format(Val(v11), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 8, Format(Val(v12), "########0.00"))

            v14 = v14 + v12
            v8 = 0
            If v12 <> 0 And sundry1 <> 0 Then v8 = Val(v12) / Val(sundry1) * 100

            myform.MSHFlexGrid1.set_TextMatrix(totrow, 9, Format(Val(v8), "########0.00"))
            'closing
            v15 = 0
            v16 = 0
            PrdCode = Dt8.Fields("pno1").Value
            If Dt9.State = ADODB.ObjectStateEnum.adStateOpen Then Dt9.Close()
            Dt9 = Nothing
            Dt9 = New ADODB.Recordset

            Dt9.Open("select * from stock WHERE pno1=" & LTrim(RTrim(Str(PrdCode))) & " order by pno2 asc", mpdbcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Dt9.RecordCount > 0 Then Dt9.MoveLast()
            v7 = 0
            v6 = 0
            v7 = ReturnOpeningStock(PrdCode, cdt2.AddDays(1), constring, "", "")
            If Dt9.RecordCount > 0 And Not IsDBNull(Dt9.Fields("purchaserate").Value) Then
                v6 = Format(Val(v7 * Dt9.Fields("purchaserate").Value), "########0.00")
            End If
            v15 = Val(v15) + Val(v6)
            v16 = Val(v16) + Val(v7)
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 10, Format(Val(v16), "########0"))
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 11, Format(Val(v15), "########0.00"))
            v17 = v17 + v15
            v8 = 0
            If v15 <> 0 And sundry4 <> 0 Then v8 = Val(v15) / Val(sundry4) * 100
            myform.MSHFlexGrid1.set_TextMatrix(totrow, 12, Format(Val(v8), "########0.00"))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            totrow = totrow + 1
            Dt8.MoveNext()
        Loop
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        totrow = totrow + 1
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 0, "TOTAL : ")
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 2, Format(Val(vopbv), "########0.00"))

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 5, Format(Val(v9), "########0.00"))

        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 8
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 8, Format(Val(v14), "########0.00"))
        myform.MSHFlexGrid1.row = totrow
        myform.MSHFlexGrid1.col = 11
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(totrow, 11, Format(Val(v17), "########0.00"))


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        totrow = totrow + 1

        myform.Show()

        If Not IsNothing(Dt7) Then
            If Dt7.State = ADODB.ObjectStateEnum.adStateOpen Then Dt7.Close()
            Dt7 = Nothing
        End If
        If Not IsNothing(Dt1) Then
            If Dt1.State = ADODB.ObjectStateEnum.adStateOpen Then Dt1.Close()
            Dt1 = Nothing
        End If
        If Not IsNothing(Dt3) Then
            If Dt3.State = ADODB.ObjectStateEnum.adStateOpen Then Dt3.Close()
            Dt3 = Nothing
        End If
        If Not IsNothing(Dt2) Then
            If Dt2.State = ADODB.ObjectStateEnum.adStateOpen Then Dt2.Close()
            Dt2 = Nothing
        End If
        If Not IsNothing(Dt9) Then
            If Dt9.State = ADODB.ObjectStateEnum.adStateOpen Then Dt9.Close()
            Dt9 = Nothing
        End If
        If Not IsNothing(Dt8) Then
            If Dt8.State = ADODB.ObjectStateEnum.adStateOpen Then Dt8.Close()
            Dt8 = Nothing
        End If
        Call pmsCloseProcess(processid_K)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, Loginoperator)

        mpdbcon.Close()
        Dt8 = Nothing
        Dt9 = Nothing
        Dt3 = Nothing
        Dt7 = Nothing
        Dt4 = Nothing
        Dt1 = Nothing
        Dt2 = Nothing
        Dt6 = Nothing
        Dt5 = Nothing
        GC.Collect()
    End Sub


End Class
