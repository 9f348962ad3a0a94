Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security.Cryptography
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports DAO = Microsoft.Office.Interop.Access.Dao

Partial Module Module2
Public Function Sk_DelCompOrderDiffDate(ByRef P_Invno, ByRef P_Type)
    On Error GoTo Sk_DelCompOrderDiffDate_Err
    Dim Recs1 As New ADODB.Recordset
    Dim Recs2 As New ADODB.Recordset

    Dim SalesDt
    Dim Sno
    If UCase(P_Type) = "SALE" Then
        Call Recs1.Open("SELECT CompanyOrderbilldetails.sno As Sno, CompanyOrderbilldetails.Invno, companyorder.date, sale.invdate FROM (CompanyOrderbilldetails INNER JOIN sale ON CompanyOrderbilldetails.Invno = sale.invno) INNER JOIN companyorder ON CompanyOrderbilldetails.sno = companyorder.sno  Where Sale.Invno = '" & Replace(P_Invno, "'", "''") & "' And CompanyOrderbilldetails.Type = 'SALE'", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
    ElseIf UCase(P_Type) = "TOUT" Then
        Call Recs1.Open("SELECT CompanyOrderbilldetails.sno As Sno, CompanyOrderbilldetails.Invno, companyorder.date, Transferout.invdate FROM (CompanyOrderbilldetails INNER JOIN Transferout ON CompanyOrderbilldetails.Invno = Transferout.invno) INNER JOIN companyorder ON CompanyOrderbilldetails.sno = companyorder.sno  Where Transferout.Invno = '" & Replace(P_Invno, "'", "''") & "' And CompanyOrderbilldetails.Type = 'TOUT'", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
    End If
    SalesDt = Recs1.RecordCount
    If SalesDt > 0 Then

        Sno = Recs1.Fields("Sno").Value

        If UCase(P_Type) = "SALE" Then
            Call Recs2.Open("Delete * From CompanyOrderbilldetails Where CompanyOrderbilldetails.invno ='" & Replace(P_Invno, "'", "''") & "' And CompanyOrderbilldetails.Type = 'SALE'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
        ElseIf UCase(P_Type) = "TOUT" Then
            Call Recs2.Open("Delete * From CompanyOrderbilldetails Where CompanyOrderbilldetails.invno = '" & Replace(P_Invno, "'", "''") & "' And CompanyOrderbilldetails.Type = 'TOUT'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
        End If
    End If
    Call Recs1.Close()
    Exit Function

Sk_DelCompOrderDiffDate_Err:
    MsgBox(Err.Description)
Resume Next
End Function
Public Function Sk_RateWithTax(ByRef P_Rate, ByRef P_TaxPlan, ByRef P_Mrp)
    On Error Resume Next
    Dim Recs1 As New ADODB.Recordset
    Dim Cnt, Cvat, Ccod
    Dim TaxOnRate, TaxRate, LessAmt
    Dim LessOn, PlusAmt
    Dim PlusOn, TaxSur
    Dim PlusAmtSur, LessAmtSur
    Dim CalSur
    Dim CalculateOn, PrevCalSur
    Dim OrderBy
    Cvat = 0
    ' Rows are applied in orderby order because each row can depend on the taxes before it.
    Call Recs1.Open("Select * From Taxplan Where Taxname = '" & Replace(P_TaxPlan, "'", "''") & "' Order By [orderby]", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
    Cnt = Recs1.RecordCount
    If Cnt > 0 Then
        Do Until Recs1.EOF
            LessAmt = 0
            If Recs1.Fields("Percent").Value <> "" Then TaxRate = Recs1.Fields("Percent").Value Else TaxRate = 0
            If Recs1.Fields("LessPerOnAmt").Value <> "" Then LessOn = VB6.Format(Recs1.Fields("LessPerOnAmt").Value, "########0.00") Else LessOn = 0
            ' This row type clears the running tax before its base is built, so taxes from earlier
            ' rows drop out of both its base and the final result.
            If Recs1.Fields("CalculateOn").Value = "2" And Recs1.Fields("TaxSur").Value = "1" Then
                Cvat = 0
            End If
            If Recs1.Fields("TaxOnRate").Value = "1" Then
                TaxOnRate = P_Rate
            End If
            If Recs1.Fields("TaxOnRate").Value = "2" Then
                TaxOnRate = P_Mrp
            End If
            If Recs1.Fields("TaxOnRate").Value = "3" Then
                ' Back-calculates the price before this tax from a tax-inclusive MRP, e.g. MRP 118
                ' at 18% gives 118 / 118 * 100 = 100.
                TaxOnRate = Val(P_Mrp) / (100 + Val(TaxRate)) * 100
            End If
            If Val(LessOn) > 0 Then
                LessAmt = Val(TaxOnRate) * Val(LessOn) / 100
                LessAmt = VB6.Format(Val(LessAmt), "########0.00")
            End If
            TaxOnRate = Val(TaxOnRate) - Val(LessAmt)
            ' Adds the taxes already summed, so each later row is charged on the rate plus the
            ' earlier taxes.
            TaxOnRate = Val(TaxOnRate) + Val(Cvat)
            ' A surcharge row is charged on the tax total so far, or with CalculateOn other than
            ' 1, on the tax of the row with orderby 1.
            If Recs1.Fields("TaxSur").Value = 2 Then
                If Recs1.Fields("CalculateOn").Value = "1" Then
                    TaxOnRate = Cvat
                Else
                    TaxOnRate = PrevCalSur
                End If
            End If
            CalSur = Val(TaxOnRate) * Val(TaxRate) / 100
            ' Each row's tax is rounded to two decimals before it is added, so rows round one at a
            ' time.
            CalSur = VB6.Format(Val(CalSur), "########0.00")
            Cvat = Val(Cvat) + Val(CalSur)
            If Recs1.Fields("orderby").Value = 1 Then PrevCalSur = Val(CalSur)
            Recs1.MoveNext()

        Loop
    End If
    Call Recs1.Close()
    ' Example: rate 100, a 10% row on the rate gives 10, then a 5% surcharge on that gives 0.50,
    ' so the result is "110.50".
    Sk_RateWithTax = Val(P_Rate) + Val(Cvat)
    Sk_RateWithTax = VB6.Format(Val(Sk_RateWithTax), "########0.00")
End Function

Function SK_MissingStrSnoDAO(ByRef P_Date As Object, ByRef Dfd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As DAO.Database) As String
    On Error Resume Next
    Dim Md1, Md2, Md, From1, Upto1, Strr, V2, Tr, T1, Vir, TstiVu, SnoPrfx, SnoPlusOne
    Dim TstiVuAplFr, TstiVuAplUp, TonSms, Sn
    Dim TstiVuTb, TstiVuFr, TstiVuUp, Snostr        'Added On 21/11/2007
    Dim TonSmsTb, TonSmsXxx
    Dim Qty As DAO.Recordset

    SnoPrfx = LTrim(RTrim(P_Prf)) & "*"
    ' Serials are the prefix followed by a number, and Mid starts just after the prefix. Prefix
    ' "INV" gives position 4, so "INV17" reads as 17.
    Md = Len(Trim(P_Prf))
    Md = Md + 1
    'Added On 21/11/2007
    TstiVuTb = LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)) & "*"
    TstiVuUp = Len(Trim(Tbl))
    ' Start of the number in XXX.Sno, which holds the table name, then the prefix, then the
    ' number.
    TstiVuUp = Md + TstiVuUp
    'Changed On 21/11/2007
    Qty = P_Db.OpenRecordset("Select Min(Val(Mid(" & Fd & "," & Md & "))) as sv,Max(Val(Mid(" & Fd & "," & Md & "))) as sv1 From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Replace(SnoPrfx, "'", "''") & "'")
    If Qty.Fields(0).Value <> "" Then
        From1 = Qty.Fields(0).Value
        Upto1 = Qty.Fields(1).Value
    Else
        Qty.Close()
        Exit Function
    End If
    Qty.Close()
    TstiVu = Val(Upto1) - Val(From1) + 1
    Qty = P_Db.OpenRecordset("Select Count(" & Dfd & ") As Cvb From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Replace(SnoPrfx, "'", "''") & "' And Val(Mid(" & Fd & ",'" & Md & "')) Between (" & From1 & ") And (" & Upto1 & ")", DAO.RecordsetTypeEnum.dbOpenDynaset)
    If Qty.Fields("Cvb").Value <> "" Then
        TonSms = Qty.Fields("Cvb").Value
    Else
        TonSms = 0
    End If
    Qty.Close()
    ' If every number from min to max is used on that date, there is no gap and no value is
    ' returned.
    If Val(TonSms) = Val(TstiVu) Then Exit Function
    ' Halves the range until fewer than five numbers remain. A half counts as full only when the
    ' date's rows plus the XXX rows fill it.
    Do While Not (TstiVu < 5)
        TstiVuFr = From1
        TstiVuAplFr = TstiVu / 2
        TstiVuAplFr = Fix(Val(TstiVuAplFr))
        TstiVuAplFr = Val(From1) + Val(TstiVuAplFr)
        TstiVu = Val(TstiVuAplFr) - Val(TstiVuFr) + 1
        Qty = P_Db.OpenRecordset("Select Count(" & Dfd & ") As Cvb From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Replace(SnoPrfx, "'", "''") & "' And Val(Mid(" & Fd & "," & Md & ")) Between " & TstiVuFr & " And " & TstiVuAplFr & "", DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Qty.Fields("Cvb").Value <> "" Then
            TonSmsTb = Qty.Fields("Cvb").Value
        Else
            TonSmsTb = 0
        End If
        Qty.Close()
        'Added On 21/11/2007
        Qty = P_Db.OpenRecordset("Select Count(Sno) As Cvb From XXX Where Sno Like '" & Replace(TstiVuTb, "'", "''") & "' And Val(Mid(Sno," & TstiVuUp & ")) Between " & TstiVuFr & " And " & TstiVuAplFr & "", DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Qty.Fields("Cvb").Value <> "" Then
            TonSmsXxx = Qty.Fields("Cvb").Value
        Else
            TonSmsXxx = 0
        End If
        Qty.Close()
        TonSms = Val(TonSmsTb) + Val(TonSmsXxx)
        If Val(TonSms) = Val(TstiVu) Then
            From1 = TstiVuAplFr
            TstiVu = Val(Upto1) - Val(From1) + 1
        Else
            From1 = TstiVuFr
            Upto1 = TstiVuAplFr
            TstiVu = Val(Upto1) - Val(From1) + 1
        End If
    Loop
    ' Checks each remaining number in both tables and returns the first serial found in neither.
    Do While Val(From1) <> Val(Upto1) + 1
        SnoPlusOne = P_Prf & From1
        Snostr = Tbl & SnoPlusOne
        Md1 = 0
        Md2 = 0
        Qty = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(SnoPlusOne, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
        Md1 = Qty.RecordCount
        Qty.Close()
        Qty = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(Snostr, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
        Md2 = Qty.RecordCount
        Qty.Close()
        If Md1 = 0 And Md2 = 0 Then
            SK_MissingStrSnoDAO = SnoPlusOne
            Exit Function
        End If
        From1 = From1 + 1
    Loop
End Function
End Module
