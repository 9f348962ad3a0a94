Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.SqlClient
Imports RalbeNix.clsPmsCommon
Partial Public Class ReportEssNet


    ''' <summary>
    ''' Sums each tax row's amount over rsD2 in row order; later rows see earlier rows' tax through
    ''' tramt, so row order changes the total.
    ''' </summary>
    Public Function Sk_StockClTax_100909(ByVal rsD2 As ADODB.Recordset, ByVal P_CLQ As Object, ByVal P_CLF As Object, ByVal P_TXRATE As Object, ByVal P_TXMRP As Object) As Object
        On Error Resume Next

        Dim rate As Double
        Dim Taxamt, tramt, whamt, Calculate_On, TaxOnMRP, TaxOnRate, Amount As Double
        Dim pers, LessAMt, LessAmt2, LessAmt3 As Double
        Dim AfterTax, foramperc, fperc As Double
        Dim gfl As Clspmserrorlog
        Dim qty, Free_qty As Double
        gfl = New Clspmserrorlog
        With rsD2
            .MoveFirst()
            While Not .EOF
                qty = Val(P_CLQ)
                Free_qty = Val(P_CLF)
                ' Quantity is reset for each row so free goods are added once per row, not
                ' accumulated.
                Taxamt = 0 : LessAMt = 0 : TaxOnRate = 0
                Dim Taxon As Double
                Dim _Percent As Double
                Dim _LessPeramt As Double
                If IsDBNull(.Fields("Percent").Value) = False Then
                    _Percent = CDbl(.Fields("Percent").Value)
                Else
                    _Percent = 0
                End If
                If IsDBNull(.Fields("LessPerOnAmt").Value) = False Then
                    _LessPeramt = CDbl(Format(.Fields("LessPerOnAmt").Value, "########0.00"))
                Else
                    _LessPeramt = 0
                End If
                If IsDBNull(.Fields("CalculateOn").Value) = False Then
                    Calculate_On = CDbl(.Fields("CalculateOn").Value)
                Else
                    Calculate_On = 0
                End If

                If .Fields("TaxonFree").Value = True Then
                    qty = Val(qty) + Val(Free_qty)
                End If
                If .Fields("TaxOnRate").Value = "1" Then
                    TaxOnRate = Val(qty) * Val(P_TXRATE)
                End If
                If .Fields("TaxOnRate").Value = "2" Then
                    TaxOnRate = Val(qty) * Val(P_TXMRP)
                End If
                If .Fields("TaxOnRate").Value = "3" Then
                    ' Backs the tax out of a tax-inclusive price, e.g. 10 x 112 at 12% gives a
                    ' base of 1000.
                    TaxOnRate = (Val(qty) * Val(P_TXMRP)) / (100 + Val(_Percent)) * 100
                End If

                Dim A1 As Double
                A1 = TaxOnRate

                If Val(_LessPeramt) > 0 Then
                    LessAMt = (Val(TaxOnRate) * Val(_LessPeramt)) / 100
                End If

                LessAMt = Format(Val(LessAMt), "########0.00")
                TaxOnRate = Val(TaxOnRate) - Val(LessAMt)

                If .Fields("afterbefore").Value = 1 And .Fields("TaxOnRate").Value = "1" Then
                    TaxOnRate = Val(TaxOnRate) - Val(fperc)
                End If

                TaxOnRate = Val(TaxOnRate) + Val(tramt)
                If .Fields("TaxSur").Value = 2 Then
                    ' TaxSur 2 taxes only the earlier rows' tax, e.g. a 10% surcharge on 120 gives
                    ' 12.
                    TaxOnRate = tramt
                End If
                ' CalculateOn 2 uses A1, the base before the discount and before earlier tax.
                If Calculate_On = 2 Then
                    rate = (Val(A1) * Val(_Percent)) / 100
                Else
                    rate = Val(TaxOnRate) * Val(_Percent) / 100
                End If
                ' Each row is rounded to two decimals before it is summed.
                rate = Format(Val(rate), "########0.00")
                tramt = Val(tramt) + Val(rate)
                .MoveNext()
            End While
        End With

        Sk_StockClTax_100909 = Format(Val(tramt), "########0.00")

    End Function

End Class
