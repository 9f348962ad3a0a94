Partial Public Class ReportEssNet
    Public Function Sk_StockClTax_100909_G19032021(ByVal rsD2 As ADODB.Recordset, ByVal P_CLQ As Object, ByVal P_CLF As Object, ByVal P_TXRATE As Object, ByVal P_TXMRP As Object)
        On Error Resume Next
        Dim clsErr As New clsPmsErrorLog
        ' Records are applied in recordset order, and each one's tax feeds the next, so order
        ' changes the total. With no records the result is 0.00.
        rsD2.MoveFirst()
        Dim Qty, Free, lessadditives, ExcisePer, ExciseAmount, bdPerAmt, PerAmt, Sk_TxRate As Double
        Dim MRP, bdAfAddition As Double
        While rsD2.EOF = False
            ' Reset per record so free goods added for one rule do not carry into the next.
            Qty = Val(P_CLQ)
            Free = Val(P_CLF)
            MRP = 0
            ExciseAmount = 0
            bdAfAddition = 0
            Dim bTaxOnFree As Boolean = False
            Dim bRate1 As Boolean = False
            Dim bRate2 As Boolean = False
            Dim bRate3 As Boolean = False
            Dim bAfter As Boolean = False
            Dim bTaxSur As Boolean = False
            bTaxOnFree = (rsD2("TaxonFree").Value = True)
            bRate1 = (rsD2("TaxOnRate").Value = "1")
            bRate2 = (rsD2("TaxOnRate").Value = "2")
            bRate3 = (rsD2("TaxOnRate").Value = "3")
            bAfter = (rsD2("afterbefore").Value = 1 And bRate1)
            bTaxSur = (rsD2("TaxSur").Value = 2)
            If Not IsDBNull(rsD2("Percent").Value) Then
                ExcisePer = rsD2("Percent").Value
            Else
                ExcisePer = 0
            End If
            If Not IsDBNull(rsD2("LessPerOnAmt").Value) Then
                PerAmt = Format(rsD2("LessPerOnAmt").Value, "########0.00")
            Else
                PerAmt = 0
            End If
            If bTaxOnFree Then
                Qty = Val(Qty) + Val(Free)
            End If
            If bRate1 Then
                bdAfAddition = Val(Qty) * Val(P_TXRATE)
            End If
            If bRate2 Then
                bdAfAddition = Val(Qty) * Val(P_TXMRP)
            End If
            If bRate3 Then
                ' MRP with this record's percent removed, e.g. 10 units at MRP 110 and 10% gives
                ' 1100 / 110 * 100 = 1000.
                bdAfAddition = (Val(Qty) * Val(P_TXMRP)) / (100 + Val(ExcisePer)) * 100
            End If
            If Val(PerAmt) > 0 Then
                ExciseAmount = (Val(bdAfAddition) * Val(PerAmt)) / 100
            End If
            ExciseAmount = Format(Val(ExciseAmount), "########0.00")
            bdAfAddition = Val(bdAfAddition) - Val(ExciseAmount)
            If bAfter Then
                bdAfAddition = Val(bdAfAddition) - Val(Sk_TxRate)
            End If
            ' Adding earlier records' tax makes each rule stack on those before it.
            bdAfAddition = Val(bdAfAddition) + Val(lessadditives)

            If bTaxSur Then
                ' When TaxSur is 2, the base is only the tax accumulated so far.
                bdAfAddition = lessadditives
            End If
            bdPerAmt = (Val(bdAfAddition) * Val(ExcisePer)) / 100
            bdPerAmt = Format(Val(bdPerAmt), "########0.00")
            lessadditives = Val(lessadditives) + Val(bdPerAmt)
            rsD2.MoveNext()
        End While
        Sk_StockClTax_100909_G19032021 = Format(Val(lessadditives), "########0.00")
        Exit Function
    End Function
End Class
