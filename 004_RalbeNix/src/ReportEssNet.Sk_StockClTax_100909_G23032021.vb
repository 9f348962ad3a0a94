Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports PowerPMS.PmsGlobalSub


Partial Public Class ReportEssNet


    ''' <summary>
    ''' Returns the sum of all rules' tax as a two-decimal string. An empty recordset yields
    ''' "0.00"; any other error is raised to the caller.
    ''' </summary>
    Public Function Sk_StockClTax_100909_G23032021(ByVal rsD2 As ADODB.Recordset, ByVal P_CLQ As Object, ByVal P_CLF As Object, ByVal P_TXRATE As Object, ByVal P_TXMRP As Object) '03032021
        On Error GoTo 0

        Dim clsErrorLog As New clsPmsErrorLog
        Dim CDisc, CValue, qty, Freequty, Disc, TaxVal, taxonrateamt, AftermrpDisc As Double

        If Not (rsD2.BOF And rsD2.EOF) Then rsD2.MoveFirst()
        Do Until rsD2.EOF
            ' Quantities are reset for each rule, so free goods added by one rule do not carry
            ' into the next.
            qty = Val(P_CLQ)
            Freequty = Val(P_CLF)
            CDisc = 0
            Disc = 0
            CValue = 0
            Dim TempTaxperc, TaxEditAmount As Double
            If IsDBNull(rsD2.Fields("Percent").Value) = False Then
                TempTaxperc = CDbl(rsD2.Fields("Percent").Value)
            Else
                TempTaxperc = 0
            End If
            If IsDBNull(rsD2.Fields("LessPerOnAmt").Value) = False Then
                TaxEditAmount = CDbl(Format(rsD2.Fields("LessPerOnAmt").Value, "########0.00"))
            Else
                TaxEditAmount = 0
            End If
            If rsD2.Fields("TaxonFree").Value = True Then
                qty = Val(qty) + Val(Freequty)
            End If
            If rsD2.Fields("TaxOnRate").Value = "1" Then
                CValue = Val(qty) * Val(P_TXRATE)
            End If
            If rsD2.Fields("TaxOnRate").Value = "2" Then
                CValue = Val(qty) * Val(P_TXMRP)
            End If
            If rsD2.Fields("TaxOnRate").Value = "3" Then
                ' Backs tax out of MRP: qty 1, MRP 118 at 18% gives 118/118*100 = 100.
                CValue = Val(qty) * Val(P_TXMRP) / (100 + Val(TempTaxperc)) * 100
            End If
            If Val(TaxEditAmount) > 0 Then
                Disc = Val(CValue) * Val(TaxEditAmount) / 100
            End If
            Disc = Format(Val(Disc), "########0.00")
            CValue = Val(CValue) - Val(Disc)
            If rsD2.Fields("afterbefore").Value = 1 And rsD2.Fields("TaxOnRate").Value = "1" Then
                CValue = Val(CValue) - Val(AftermrpDisc)
            End If
            ' Adds earlier rules' tax, so rule order decides tax-on-tax.
            CValue = Val(CValue) + Val(taxonrateamt)
            If rsD2.Fields("TaxSur").Value = 2 Then
                ' TaxSur 2 taxes only the earlier rules' tax.
                CValue = taxonrateamt
            End If
            TaxVal = Val(CValue) * Val(TempTaxperc) / 100
            TaxVal = Format(Val(TaxVal), "########0.00")
            taxonrateamt = Val(taxonrateamt) + Val(TaxVal)
            rsD2.MoveNext()
        Loop
        Sk_StockClTax_100909_G23032021 = Format(Val(taxonrateamt), "########0.00")
    End Function


End Class
