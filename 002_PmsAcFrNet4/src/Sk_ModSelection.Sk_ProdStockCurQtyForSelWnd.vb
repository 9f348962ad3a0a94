Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Module Sk_ModSelection
    ''' <summary>
    ''' Shows one product's stock on two labels. A P_Qtype above zero reads separate strip and
    ''' tablet quantity columns; otherwise it reads the single Quantity column. With On Error Resume
    ''' Next, a failing step is skipped and the next one runs.
    ''' </summary>
    Public Function Sk_ProdStockCurQtyForSelWnd(ByRef P_No As Object, ByRef P_Pk1 As Object, ByRef P_Pk2 As Object, ByRef P_Lbl1 As System.Windows.Forms.Label, ByRef P_Lbl2 As System.Windows.Forms.Label, ByRef P_Qtype As Integer) As Object
        On Error Resume Next
        Dim V_StkCurQty1 As Object
        Dim V_StkCurQty2 As Object
        Dim V_Pack As Object
        Dim V_NBatch As Object
        Dim V_Qty As Object
        Dim V_Product As Object
        Dim V_Rs As ADODB.Recordset
        V_Product = Nothing
        V_Rs = New ADODB.Recordset
        If P_Qtype > 0 Then
            ' Apostrophes in the product number are doubled so they cannot end the SQL string
            ' literal early.
            V_Rs.Open("Select Count(Stock.Batchno) As Nbatch," & "last(stock.mrp) As Mrp, last(stock.salerate) As SRate, last(stock.purchaserate) As PRate, last(stock.scheme) As Scheme, last(stock.discount) As Discount, last(stock.excise) As Excise, last(stock.PRATEWEXCISE) As PWexcise," & "Sum(Stock.QuantityStrip) As QtyS,Sum(Stock.QuantityTAb) As QtyT" & " From Stock" & " Where Val(Stock.Pno1) = '" & Replace(P_No & "", "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, CommandTypeEnum.adCmdUnspecified)
            If V_Rs.Fields("QtyS").Value <> "" Then
                V_StkCurQty1 = VB6.Format(V_Rs.Fields("QtyS").Value, "########0")
            Else
                V_StkCurQty1 = "0"
            End If
            If V_Rs.Fields("QtyT").Value <> "" Then
                V_StkCurQty2 = VB6.Format(V_Rs.Fields("QtyT").Value, "########0")
            Else
                V_StkCurQty2 = "0"
            End If
            If V_Rs.Fields("mrp").Value <> "" Then
                V_Product.MRP.text = VB6.Format(V_Rs.Fields("mrp").Value, "########0.00")
            End If
            If V_Rs.Fields("Srate").Value <> "" Then
                V_Product.SRATE.text = VB6.Format(V_Rs.Fields("Srate").Value, "########0.00")
            End If
            If V_Rs.Fields("PRate").Value <> "" Then
                V_Product.PRATE.text = VB6.Format(V_Rs.Fields("PRate").Value, "########0.00")
            End If
            If V_Rs.Fields("Scheme").Value <> "" Then
                V_Product.SCHEME.text = V_Rs.Fields("Scheme").Value
            End If
            If V_Rs.Fields("discount").Value <> "" Then
                V_Product.DISCOUNT.text = VB6.Format(V_Rs.Fields("discount").Value, "########0.00")
            End If
            If V_Rs.Fields("Excise").Value > 0 Then
                V_Product.PWEXCISE.text = VB6.Format(V_Rs.Fields("PWexcise").Value, "########0.00")
                V_Product.EXCISE.text = VB6.Format(V_Rs.Fields("Excise").Value, "########0.00")
            End If
            If V_Rs.Fields("Nbatch").Value <> "" Then
                V_NBatch = V_Rs.Fields("Nbatch").Value
            Else
                V_NBatch = 0
            End If
            V_Rs.Close()

            ' Pack is the number of tablets in one strip. If either pack value is missing or
            ' non-numeric, Val gives 0, and the loose tablets are left as they are.
            V_Pack = Val(P_Pk1) * Val(P_Pk2)

            ' Rolls loose tablets up into whole strips. For example, with a pack of 10 x 2 = 20, 3
            ' strips and 45 tablets become 3 + Fix(45 / 20) = 5 strips and 45 Mod 20 = 5 tablets.
            If Val(V_StkCurQty2) >= Val(V_Pack) Then
                ' This guard stops a division by zero when the pack size is unknown.
                If Val(V_Pack) > 0 Then
                    V_Qty = Val(V_StkCurQty2) / Val(V_Pack)
                    V_Qty = Fix(Val(V_Qty))
                    V_StkCurQty1 = Val(V_StkCurQty1) + Val(V_Qty)
                    V_StkCurQty2 = Val(V_StkCurQty2) Mod Val(V_Pack)
                    V_StkCurQty2 = Fix(Val(V_StkCurQty2))
                End If
            End If
            ' Negative totals are shown in braces, for example -3 becomes "{3}".
            V_StkCurQty1 = VB6.Format(Val(V_StkCurQty1), "########0;{########0}")
            V_StkCurQty2 = VB6.Format(Val(V_StkCurQty2), "########0;{########0}")
            ' Val reads a braced value as 0, so a negative tablet count is never added after the
            ' dash.
            If Val(V_StkCurQty2) > 0 Then
                P_Lbl1.Text = "Cur Qty: " & V_StkCurQty1 & "-" & V_StkCurQty2
            Else
                P_Lbl1.Text = "Cur Qty: " & V_StkCurQty1
            End If
            P_Lbl2.Text = "No. of Batch In Stock: " & Val(V_NBatch)
        Else
            V_Rs.Open("Select Count(Stock.Batchno) As Nbatch," & "last(stock.mrp) As Mrp, last(stock.salerate) As SRate, last(stock.purchaserate) As PRate, last(stock.scheme) As Scheme, last(stock.discount) As Discount, last(stock.excise) As Excise, last(stock.PRATEWEXCISE) As PWexcise," & "Sum(Stock.Quantity) As Qty" & " From Stock" & " Where Val(Stock.Pno1) = '" & Replace(P_No & "", "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, CommandTypeEnum.adCmdUnspecified)
            If V_Rs.Fields("Qty").Value <> "" Then
                V_Qty = VB6.Format(V_Rs.Fields("Qty").Value, "########0")
            Else
                V_Qty = "0.00"
            End If
            If V_Rs.Fields("mrp").Value <> "" Then
                V_Product.MRP.text = VB6.Format(V_Rs.Fields("mrp").Value, "########0.00")
            End If
            If V_Rs.Fields("Srate").Value <> "" Then
                V_Product.SRATE.text = VB6.Format(V_Rs.Fields("Srate").Value, "########0.00")
            End If
            If V_Rs.Fields("PRate").Value <> "" Then
                V_Product.PRATE.text = VB6.Format(V_Rs.Fields("PRate").Value, "########0.00")
            End If
            If V_Rs.Fields("Scheme").Value <> "" Then
                V_Product.SCHEME.text = V_Rs.Fields("Scheme").Value
            End If
            If V_Rs.Fields("discount").Value <> "" Then
                V_Product.DISCOUNT.text = VB6.Format(V_Rs.Fields("discount").Value, "########0.00")
            End If
            If V_Rs.Fields("PWexcise").Value <> "" Then
                V_Product.PWEXCISE.text = VB6.Format(V_Rs.Fields("PWexcise").Value, "########0.00")
            End If
            If V_Rs.Fields("Excise").Value <> "" Then
                V_Product.EXCISE.text = VB6.Format(V_Rs.Fields("Excise").Value, "########0.00")
            End If
            If V_Rs.Fields("Nbatch").Value <> "" Then
                V_NBatch = V_Rs.Fields("Nbatch").Value
            Else
                V_NBatch = 0
            End If
            V_Rs.Close()

            ' This branch shows the summed quantity as a whole number, or "0.00" when the sum is
            ' empty.
            P_Lbl1.Text = "Cur Qty: " & V_Qty
            P_Lbl2.Text = "No. of Batch In Stock: " & Val(V_NBatch)
        End If
        V_Product = Nothing
    End Function
End Module
