Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.Office.Interop
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Module2

    ''' <summary>
    ''' Returns the stock rate for a product and batch: PFlag 1 gives trade rate, 2 institutional
    ''' rate, and 3 or any other value sale rate. Returns Nothing when PCombo is empty or no stock
    ''' row matches.
    ''' </summary>
    Public Function RateReturnSale(ByRef PCombo As String, ByRef PBatch As String, ByRef PFlag As Short) As Object
        Dim Rs_Product, PCmb As Object
        ' On Error Resume Next
        If PCombo = "" Then Exit Function
        ' Val keeps only the leading number, so "12 - Name" becomes 12.
        PCmb = Val(PCombo)
        ' Str puts a leading space before positive numbers, hence the trimming; single quotes in
        ' the batch are doubled for the SQL literal.
        Rs_Product = Db.OpenRecordset("select stock.* from stock where (pno1=" & LTrim(RTrim(Str(PCmb))) & " and batchno='" & Replace(LTrim(RTrim(PBatch)), "'", "''") & "')", Microsoft.Office.Interop.Access.dao.RecordsetTypeEnum.dbOpenDynaset)
        If Rs_Product.RecordCount > 0 Then
            If PFlag = 1 Then
                RateReturnSale = Rs_Product.Fields("traderate").Value
            ElseIf PFlag = 2 Then
                RateReturnSale = Rs_Product.Fields("instrate").Value
            ElseIf PFlag = 3 Then
                RateReturnSale = Rs_Product.Fields("salerate").Value
            Else
                RateReturnSale = Rs_Product.Fields("salerate").Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the series' district numbers joined by commas, for example "3,7,12", or "" when the
    ''' series has none.
    ''' </summary>
    Public Function PartySeriesSelection(ByRef BillSeries As Object) As Object
        Dim M_SrR, MRCD As Object
        ' On Error Resume Next
        Dim RsSry As New ADODB.Recordset
        Dim SqrY As Object
        SqrY = "SELECT districtno from billserieshqtrdetail where seriesname ='" & Replace(BillSeries, "'", "''") & "'"
        ' A static cursor is opened so that RecordCount holds the real row count.
        RsSry.Open(SqrY, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        M_SrR = ""
        MRCD = 0
        MRCD = RsSry.RecordCount
        If MRCD > 0 Then
            RsSry.MoveFirst()
            Do While Not RsSry.EOF
                If M_SrR = "" Then
                    M_SrR = RsSry.Fields("districtno").Value
                Else
                    M_SrR = M_SrR & "," & RsSry.Fields("districtno").Value
                End If
                RsSry.MoveNext()
            Loop
            PartySeriesSelection = M_SrR
        Else
            PartySeriesSelection = M_SrR
        End If
        RsSry.Close()
    End Function
    ''' <summary>
    ''' Looks up the party's tax plan from the most specific row: first one for this exact product,
    ''' then one for the product's group, then a row with no product and no group. Returns "" when
    ''' none match.
    ''' </summary>
    Public Function K_Return_TaxPlan(ByRef K_Pcode As Object, ByRef K_Pno1 As Object) As String
        Dim Rs_Partydetailtax As Microsoft.Office.Interop.Access.dao.Recordset
        ' On Error Resume Next
        Rs_Partydetailtax = Db.OpenRecordset("select * from partydetailtax where pcode=" & LTrim(Str(Val(K_Pcode))) & " and product=" & LTrim(Str(Val(K_Pno1))), Microsoft.Office.Interop.Access.dao.RecordsetTypeEnum.dbOpenDynaset)
        If Rs_Partydetailtax.RecordCount > 0 Then
            K_Return_TaxPlan = Rs_Partydetailtax.Fields("tax").Value
            Rs_Partydetailtax.Close()
            Exit Function
        End If
        Rs_Partydetailtax.Close()
        Rs_Partydetailtax = Db.OpenRecordset("select * from partydetailtax where pcode=" & LTrim(Str(Val(K_Pcode))) & " and (product=0 or product is NULL) And groupname in (select Groupname from product where pno1 = " & LTrim(Str(Val(K_Pno1))) & " )", Microsoft.Office.Interop.Access.dao.RecordsetTypeEnum.dbOpenDynaset)
        If Rs_Partydetailtax.RecordCount > 0 Then
            K_Return_TaxPlan = Rs_Partydetailtax.Fields("tax").Value
        Else
            Rs_Partydetailtax.Close()
            Rs_Partydetailtax = Db.OpenRecordset("select * from partydetailtax where pcode=" & LTrim(Str(Val(K_Pcode))) & " and (product=0 or product is NULL) And (GroupName is Null or Len(ltrim(rtrim(groupname)))=0)", Microsoft.Office.Interop.Access.dao.RecordsetTypeEnum.dbOpenDynaset)
            If Rs_Partydetailtax.RecordCount > 0 Then
                K_Return_TaxPlan = Rs_Partydetailtax.Fields("tax").Value
            Else
                K_Return_TaxPlan = ""
            End If
        End If
        Rs_Partydetailtax.Close()
    End Function
    ''' <summary>
    ''' Every output argument is set to zero; no rows are read.
    ''' </summary>
    Public Function Sk_PartyProdDis_100710(ByRef P_PCODE As Object, ByRef P_Pno As Object, ByRef P_Grp As Object, ByRef P_Comp As Object, ByRef P_CdtC As Object, ByRef P_Cdt1 As Object, ByRef P_Cdt2 As Object, ByRef P_Rsdis As Object, ByRef P_Cashdis As Object) As Object

        Dim RS1, RS2, RS3 As Double
        Dim RS As New ADODB.Recordset
        P_CdtC = RS1
        P_Cdt1 = RS2
        P_Cdt2 = RS3
        Dim RS4 As Double
        P_Rsdis = RS4
        P_Cashdis = 0

    End Function
    ''' <summary>
    ''' Works out the free quantity a party gets for a product and ordered quantity. A dated scheme
    ''' covering P_Date is tried first, then a scheme with no dates.
    ''' </summary>
    Public Function Sk_PartyProductScheme(ByRef P_PCODE As Object, ByRef P_Pno As Object, ByRef P_Qty As Object, ByRef P_Date As Object, Optional ByRef P_Fraction As Integer = 0, Optional ByRef P_RTYPE As Integer = 0) As Object
        Dim RD, Repeatvalue, Sk_Disx, Sk_Qty1, Sk_Qty2, Sk_Qty3 As Object
        ' On Error Resume Next
        Dim Rs_Scheme As New ADODB.Recordset
        If LTrim(RTrim(P_Date)) <> "" Then
            If LTrim(RTrim(Sk_PartyProductScheme)) = "" Then
                ' Jet reads #...# date literals as month/day/year, so the date is formatted that
                ' way whatever the regional setting. Ordering by Scheme1 descending puts the
                ' largest slab not above the ordered quantity first, and only that first row is
                ' used.
                Rs_Scheme.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And [To] >= #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                RD = Rs_Scheme.RecordCount
                If RD > 0 Then
                    If Rs_Scheme.Fields("scheme1").Value > 0 Then
                        Sk_Qty1 = Rs_Scheme.Fields("Scheme1").Value
                    Else
                        Sk_Qty1 = 0
                    End If
                    If Rs_Scheme.Fields("scheme2").Value > 0 Then
                        Sk_Qty2 = Rs_Scheme.Fields("Scheme2").Value
                    Else
                        Sk_Qty2 = 0
                    End If
                    If Rs_Scheme.Fields("scheme3").Value > 0 Then
                        Sk_Qty3 = Rs_Scheme.Fields("Scheme3").Value
                    Else
                        Sk_Qty3 = 0
                    End If
                    ' Free quantity counts Scheme2 only when pnofrom is this product, and Scheme3
                    ' only when pnofrom1 is; with neither, the result is 0.
                    If Rs_Scheme.Fields("pnofrom").Value = Val(P_Pno) Then
                        Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty2)
                    End If
                    If Rs_Scheme.Fields("pnofrom1").Value = Val(P_Pno) Then
                        Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty3)
                    End If
                    If P_Fraction > 0 Then
                        ' Fraction mode pro-rates instead: 2 / 10 * 25 = 5.0, kept to one decimal
                        ' place.
                        Repeatvalue = (Val(Repeatvalue) / Sk_Qty1) * Val(P_Qty)
                        Repeatvalue = VB6.Format(Val(Repeatvalue), "########0.0")
                    Else
                        ' Whole slabs only: for scheme 10 with 2 free and quantity 25, Fix(2.5) =
                        ' 2, giving 4 free.
                        Sk_Disx = Val(P_Qty) / Val(Sk_Qty1)

                        Sk_Disx = Fix(Val(Sk_Disx))
                        Repeatvalue = Val(Repeatvalue) * Val(Sk_Disx)
                    End If
                    ' With P_RTYPE = 1 the result is text such as "10+4"; otherwise it is just the
                    ' free quantity.
                    If P_RTYPE = 1 Then
                        Sk_PartyProductScheme = Val(Sk_Qty1) & "+" & Val(Repeatvalue)
                    Else
                        Sk_PartyProductScheme = Val(Repeatvalue)
                    End If
                End If
                Rs_Scheme.Close()
            End If
            ' The undated scheme applies only when no dated scheme matched the given date.
            If LTrim(RTrim(Sk_PartyProductScheme)) = "" Then
                Rs_Scheme.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                RD = Rs_Scheme.RecordCount
                If RD > 0 Then
                    If Rs_Scheme.Fields("scheme1").Value > 0 Then
                        Sk_Qty1 = Rs_Scheme.Fields("Scheme1").Value
                    Else
                        Sk_Qty1 = 0
                    End If
                    If Rs_Scheme.Fields("scheme2").Value > 0 Then
                        Sk_Qty2 = Rs_Scheme.Fields("Scheme2").Value
                    Else
                        Sk_Qty2 = 0
                    End If
                    If Rs_Scheme.Fields("scheme3").Value > 0 Then
                        Sk_Qty3 = Rs_Scheme.Fields("Scheme3").Value
                    Else
                        Sk_Qty3 = 0
                    End If
                    If Rs_Scheme.Fields("pnofrom").Value = Val(P_Pno) Then
                        Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty2)
                    End If
                    If Rs_Scheme.Fields("pnofrom1").Value = Val(P_Pno) Then
                        Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty3)
                    End If
                    If P_Fraction > 0 Then
                        Repeatvalue = (Val(Repeatvalue) / Sk_Qty1) * Val(P_Qty)
                        Repeatvalue = VB6.Format(Val(Repeatvalue), "########0.0")
                    Else
                        Sk_Disx = Val(P_Qty) / Val(Sk_Qty1)
                        Sk_Disx = Fix(Val(Sk_Disx))
                        Repeatvalue = Val(Repeatvalue) * Val(Sk_Disx)
                    End If
                    If P_RTYPE = 1 Then
                        Sk_PartyProductScheme = Val(Sk_Qty1) & "+" & Val(Repeatvalue)
                    Else
                        Sk_PartyProductScheme = Val(Repeatvalue)
                    End If
                End If
                Rs_Scheme.Close()
            End If
        Else
            ' Without a date, schemes match whatever their from and to dates.
            Rs_Scheme.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            RD = Rs_Scheme.RecordCount
            If RD > 0 Then
                If Rs_Scheme.Fields("scheme1").Value > 0 Then
                    Sk_Qty1 = Rs_Scheme.Fields("Scheme1").Value
                Else
                    Sk_Qty1 = 0
                End If
                If Rs_Scheme.Fields("scheme2").Value > 0 Then
                    Sk_Qty2 = Rs_Scheme.Fields("Scheme2").Value
                Else
                    Sk_Qty2 = 0
                End If
                If Rs_Scheme.Fields("scheme3").Value > 0 Then
                    Sk_Qty3 = Rs_Scheme.Fields("Scheme3").Value
                Else
                    Sk_Qty3 = 0
                End If
                If Rs_Scheme.Fields("pnofrom").Value = Val(P_Pno) Then
                    Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty2)
                End If
                If Rs_Scheme.Fields("pnofrom1").Value = Val(P_Pno) Then
                    Repeatvalue = Val(Repeatvalue) + Val(Sk_Qty3)
                End If
                If P_Fraction > 0 Then
                    Repeatvalue = (Val(Repeatvalue) / Sk_Qty1) * Val(P_Qty)
                    Repeatvalue = VB6.Format(Val(Repeatvalue), "########0.0")
                Else
                    Sk_Disx = Val(P_Qty) / Val(Sk_Qty1)
                    Sk_Disx = Fix(Val(Sk_Disx))
                    Repeatvalue = Val(Repeatvalue) * Val(Sk_Disx)
                End If
                If P_RTYPE = 1 Then
                    Sk_PartyProductScheme = Val(Sk_Qty1) & "+" & Val(Repeatvalue)
                Else
                    Sk_PartyProductScheme = Val(Repeatvalue)
                End If
            End If
            Rs_Scheme.Close()
        End If
    End Function
End Module
