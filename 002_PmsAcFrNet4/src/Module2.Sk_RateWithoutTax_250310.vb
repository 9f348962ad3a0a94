Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
    Function Sk_RateWithoutTax_250310(ByRef P_Rate, ByRef P_TaxPlan, ByRef P_Mrp) As Object
        On Error Resume Next
        Dim mRecordset As New ADODB.Recordset
        Dim TotalPercent, PlanEntry, PerInclusive, Tax2, TaxOnRate, LessPerOnAmt, OthPerOnAmt, Rate, Rate3, SurCharge
        Dim Rate1
        SurCharge = 0
        ' Quotes in the plan name are doubled to keep them inside the SQL string.
        mRecordset.Open("Select * From Taxplan Where Taxname = '" & Replace(P_TaxPlan & "", "'", "''") & "' Order By [orderby]", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ' A static cursor is opened so RecordCount holds the real row count.
        PlanEntry = mRecordset.RecordCount
        If PlanEntry > 0 Then
            Do While mRecordset.EOF = False
                OthPerOnAmt = 0
                If Not mRecordset.Fields("Percent").Value = "" Then
                    TotalPercent = mRecordset.Fields("Percent").Value
                Else
                    TotalPercent = 0
                End If
                If Not mRecordset.Fields("LessPerOnAmt").Value = "" Then
                    LessPerOnAmt = VB6.Format(mRecordset.Fields("LessPerOnAmt").Value, "########0.00")
                Else
                    LessPerOnAmt = 0
                End If
                If mRecordset.Fields("CalculateOn").Value = "2" And mRecordset.Fields("TaxSur").Value = "1" Then
                    SurCharge = 0
                End If
                If mRecordset.Fields("TaxOnRate").Value = "1" Then
                    Rate = P_Rate
                End If
                If mRecordset.Fields("TaxOnRate").Value = "2" Then
                    Rate = P_Mrp
                End If
                If mRecordset.Fields("TaxOnRate").Value = "3" Then
                    ' Backs the tax out of the MRP; e.g. MRP 118 at 18 percent gives 118 / 118 *
                    ' 100 = 100.
                    Rate = (Val(P_Mrp) / (100 + Val(TotalPercent))) * 100
                End If
                If Val(LessPerOnAmt) > 0 Then
                    OthPerOnAmt = Val(Rate) * Val(LessPerOnAmt) / 100
                    OthPerOnAmt = VB6.Format(Val(OthPerOnAmt), "########0.00")
                End If
                Rate = Val(Rate) - Val(OthPerOnAmt)
                Rate = Val(Rate) + Val(SurCharge)
                If mRecordset.Fields("TaxSur").Value = 2 Then
                    If mRecordset.Fields("CalculateOn").Value = "1" Then
                        Rate = SurCharge
                    Else
                        Rate = Tax2
                    End If
                End If
                PerInclusive = Val(Rate) * Val(TotalPercent) / 100
                ' Running total of each line's tax, so a later line with TaxSur 2 and CalculateOn
                ' 1 taxes the sum of the earlier lines.
                SurCharge = Val(SurCharge) + Val(PerInclusive)
                If mRecordset.Fields("orderby").Value = 1 Then
                    ' Keeps the orderby 1 line's tax for later lines with TaxSur 2 that are not
                    ' CalculateOn 1.
                    Tax2 = Val(PerInclusive)
                End If
                If mRecordset.Fields("TaxOnRate").Value = "1" Then
                    TaxOnRate = Val(TaxOnRate) + Val(PerInclusive)
                Else
                    Rate3 = Val(Rate3) + Val(PerInclusive)
                End If
                mRecordset.MoveNext()
            Loop
        End If
        mRecordset.Close()
        If Val(Rate3) > 0 Then
            Rate1 = P_Rate - Val(Rate3)
        Else
            Rate1 = P_Rate
        End If
        If Val(TaxOnRate) > 0 Then
            ' Strips TaxOnRate out of Rate1 in proportion; e.g. Rate1 100 and TaxOnRate 10 give
            ' 100 / 110 * 100 = 90.91.
            Rate1 = Val(Rate1) / (Val(Rate1) + Val(TaxOnRate)) * Val(Rate1)
        End If
        Sk_RateWithoutTax_250310 = Val(Rate1)
    End Function
    Public Function RoundT(ByRef tt, ByRef RoundField)
        On Error Resume Next
        Dim Fp, Ip
        Dim tt1 As Double
        tt1 = tt
        ' Int floors, so Fp stays in [0, 1) even for negative amounts.
        Ip = Int(tt1)
        Fp = tt1 - Ip
        If Mytable328.Fields(RoundField).Value = 0 Then
            RoundT = tt1
            Exit Function
        ElseIf Mytable328.Fields(RoundField).Value = 1 Then
            If Fp >= 0.5 Then
                Ip = Ip + 1
                RoundT = Ip
                Exit Function
            ElseIf Fp < 0.5 Then
                Ip = Ip
                RoundT = Ip
            End If
            Exit Function
        ElseIf Mytable328.Fields(RoundField).Value = 2 Then
            If Fp > 0 Then
                Ip = Ip + 1
            End If
            RoundT = Ip
        End If
    End Function
End Module
