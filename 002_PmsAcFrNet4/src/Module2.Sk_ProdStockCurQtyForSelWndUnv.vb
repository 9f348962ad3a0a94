Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2

''' <summary>
''' Shows a product's stock on the two labels and fills the MRP, rate, scheme, discount and excise
''' boxes on P_Frm. P_Qtype &gt; 0 shows strips plus loose tablets; otherwise it shows one plain
''' quantity.
''' </summary>
Public Function Sk_ProdStockCurQtyForSelWndUnv(ByRef P_Frm As Object, ByRef P_No As Object, ByRef P_Pk1 As Object, ByRef P_Pk2 As Object, ByRef P_Lbl1 As System.Windows.Forms.Label, ByRef P_Lbl2 As System.Windows.Forms.Label, ByRef P_Qtype As Integer) As Object
	' Any failing step is skipped, so a control that is not reached keeps whatever it showed
	' before.
	On Error Resume Next
	Dim RsTemp As ADODB.Recordset
	Dim CurQty As Object
	Dim Nbatch As Object
	Dim MrpToShow As Object
	Dim SrateToShow As Object
	Dim PrateToShow As Object
	Dim SchemeToShow As Object
	Dim ExciseToShow As Object
	Dim DisCountToShow As Object
	Dim PWexciseToShow As Object

	' q_type >0 then qty else stkr_qrs

	Dim AddInTab As Object
	Dim TotCurQtyStr As Object
	Dim TotCurQtyStrQty As Object

	With P_Frm
		RsTemp = New ADODB.Recordset
		If P_Qtype > 0 Then
			' Quantities are summed over every stock row of the product, but Last() takes each
			' rate from a single row. Single quotes in P_No are doubled so they cannot end the SQL
			' string.
			RsTemp.Open("Select Count(Stock.Batchno) As Nbatch,last(stock.mrp) As Mrp, last(stock.salerate) As SRate, last(stock.purchaserate) As PRate, last(stock.scheme) As Scheme, last(stock.discount) As Discount, last(stock.excise) As Excise, last(stock.PRATEWEXCISE) As PWexcise,Sum(Stock.QuantityStrip) As QtyS,Sum(Stock.QuantityTAb) As QtyT From Stock Where Val(Stock.Pno1) = '" & Replace(P_No & "", "'", "''") & "'", G_Con, 3)
			If RsTemp.Fields("QtyS").Value <> "" Then
				CurQty = VB6.Format(RsTemp.Fields("QtyS").Value, "########0")
			Else
				CurQty = "0"
			End If

			If RsTemp.Fields("QtyT").Value <> "" Then
				AddInTab = VB6.Format(RsTemp.Fields("QtyT").Value, "########0")
			Else
				AddInTab = "0"
			End If

			If RsTemp.Fields("mrp").Value <> "" Then
				MrpToShow = VB6.Format(RsTemp.Fields("mrp").Value, "########0.00")
				.MRP.Text = MrpToShow
			End If
			If RsTemp.Fields("Srate").Value <> "" Then
				SrateToShow = VB6.Format(RsTemp.Fields("Srate").Value, "########0.00")
				.SRATE.Text = SrateToShow
			End If
			If RsTemp.Fields("PRate").Value <> "" Then
				PrateToShow = VB6.Format(RsTemp.Fields("PRate").Value, "########0.00")
				.PRATE.Text = PrateToShow
			End If
			If RsTemp.Fields("Scheme").Value <> "" Then
				SchemeToShow = RsTemp.Fields("Scheme").Value
				.SCHEME.Text = SchemeToShow
			End If

			If RsTemp.Fields("discount").Value <> "" Then
				DisCountToShow = VB6.Format(RsTemp.Fields("discount").Value, "########0.00")
				.DISCOUNT.Text = DisCountToShow
			End If
			' In strip mode the excise boxes are filled only for a positive excise. The plain
			' branch fills them whenever a value is present.
			If RsTemp.Fields("Excise").Value > 0 Then
				PWexciseToShow = VB6.Format(RsTemp.Fields("PWexcise").Value, "########0.00")
				.PWEXCISE.Text = PWexciseToShow
				ExciseToShow = VB6.Format(RsTemp.Fields("Excise").Value, "########0.00")
				.EXCISE.Text = ExciseToShow
			End If

			If RsTemp.Fields("Nbatch").Value <> "" Then
				Nbatch = RsTemp.Fields("Nbatch").Value
			Else
				Nbatch = 0
			End If
			RsTemp.Close()

			' Loose tablets per strip are P_Pk1 times P_Pk2. Example: 10 x 1 = 10, so 2 strips
			' with 25 loose tablets become 4 strips and 5 tablets.
			TotCurQtyStr = Val(P_Pk1) * Val(P_Pk2)
			If Val(AddInTab) >= Val(TotCurQtyStr) Then
				' A zero pack size would divide by zero, so the loose tablets are then shown as
				' they are.
				If Val(TotCurQtyStr) > 0 Then
					TotCurQtyStrQty = Val(AddInTab) / Val(TotCurQtyStr)
					TotCurQtyStrQty = Fix(Val(TotCurQtyStrQty))
					CurQty = Val(CurQty) + Val(TotCurQtyStrQty)
					' The Mod remainder is what stays loose after the whole strips are moved to
					' CurQty.
					AddInTab = Val(AddInTab) Mod Val(TotCurQtyStr)
					AddInTab = Fix(Val(AddInTab))
				End If
			End If
			' The section after ";" formats negatives, so -3 shows as {3}.
			CurQty = VB6.Format(Val(CurQty), "########0;{########0}")
			AddInTab = VB6.Format(Val(AddInTab), "########0;{########0}")
			' The "-tablets" suffix appears only when loose tablets remain.
			If Val(AddInTab) > 0 Then
				P_Lbl1.Text = "Cur Qty: " & CurQty & "-" & AddInTab
			Else
				P_Lbl1.Text = "Cur Qty: " & CurQty
			End If
			P_Lbl2.Text = "No. of Batch In Stock: " & Val(Nbatch)
		Else
			RsTemp.Open("Select Count(Stock.Batchno) As Nbatch,last(stock.mrp) As Mrp, last(stock.salerate) As SRate, last(stock.purchaserate) As PRate, last(stock.scheme) As Scheme, last(stock.discount) As Discount, last(stock.excise) As Excise, last(stock.PRATEWEXCISE) As PWexcise,Sum(Stock.Quantity) As Qty From Stock Where Val(Stock.Pno1) = '" & Replace(P_No & "", "'", "''") & "'", G_Con, 3)
			If RsTemp.Fields("Qty").Value <> "" Then
				CurQty = VB6.Format(RsTemp.Fields("Qty").Value, "########0.0###")
			Else
				CurQty = "0.00"
			End If
			If RsTemp.Fields("mrp").Value <> "" Then
				MrpToShow = VB6.Format(RsTemp.Fields("mrp").Value, "########0.00")
				.MRP.Text = MrpToShow
			End If
			If RsTemp.Fields("Srate").Value <> "" Then
				SrateToShow = VB6.Format(RsTemp.Fields("Srate").Value, "########0.00")
				.SRATE.Text = SrateToShow
			End If
			If RsTemp.Fields("PRate").Value <> "" Then
				PrateToShow = VB6.Format(RsTemp.Fields("PRate").Value, "########0.00")
				.PRATE.Text = PrateToShow
			End If
			If RsTemp.Fields("Scheme").Value <> "" Then
				SchemeToShow = RsTemp.Fields("Scheme").Value
				.SCHEME.Text = SchemeToShow
			End If

			If RsTemp.Fields("discount").Value <> "" Then
				DisCountToShow = VB6.Format(RsTemp.Fields("discount").Value, "########0.00")
				.DISCOUNT.Text = DisCountToShow
			End If

			If RsTemp.Fields("PWexcise").Value <> "" Then
				PWexciseToShow = VB6.Format(RsTemp.Fields("PWexcise").Value, "########0.00")
				.PWEXCISE.Text = PWexciseToShow
			End If
			If RsTemp.Fields("Excise").Value <> "" Then
				ExciseToShow = VB6.Format(RsTemp.Fields("Excise").Value, "########0.00")
				.EXCISE.Text = ExciseToShow
			End If

			If RsTemp.Fields("Nbatch").Value <> "" Then
				Nbatch = RsTemp.Fields("Nbatch").Value
			Else
				Nbatch = 0
			End If
			RsTemp.Close()
			P_Lbl1.Text = "Cur Qty: " & CurQty
			P_Lbl2.Text = "No. of Batch In Stock: " & Val(Nbatch)
		End If

	End With

End Function

''' <summary>
''' Fills only the two labels and leaves the form's price fields untouched.
''' </summary>
Public Function Sk_ProdStockCurQtyForSelWndUnv2(ByRef P_Frm As Object, ByRef P_No As Object, ByRef P_Pk1 As Object, ByRef P_Pk2 As Object, ByRef P_Lbl1 As System.Windows.Forms.Label, ByRef P_Lbl2 As System.Windows.Forms.Label, ByRef P_Qtype As Integer) As Object
	On Error Resume Next
	Dim RsTemp As ADODB.Recordset
	Dim CurQty As Object
	Dim Nbatch As Object
	Dim AddInTab As Object
	Dim TotCurQtyStr As Object
	Dim TotCurQtyStrQty As Object
	With P_Frm
		RsTemp = New ADODB.Recordset
		If P_Qtype > 0 Then
			' Val turns P_No into a number before it goes into the SQL, so a non-numeric product
			' number becomes 0.
			RsTemp.Open("Select Sum(Stock.QuantityStrip) As QtyS,Sum(Stock.QuantityTAb) As QtyT From Stock Where Stock.Pno1 = (" & Val(P_No) & ")", G_Con, 3)
			If RsTemp.Fields("QtyS").Value <> "" Then
				CurQty = VB6.Format(RsTemp.Fields("QtyS").Value, "########0")
			Else
				CurQty = "0"
			End If

			If RsTemp.Fields("QtyT").Value <> "" Then
				AddInTab = VB6.Format(RsTemp.Fields("QtyT").Value, "########0")
			Else
				AddInTab = "0"
			End If
			RsTemp.Close()

			TotCurQtyStr = Val(P_Pk1) * Val(P_Pk2)
			If Val(AddInTab) >= Val(TotCurQtyStr) Then
				If Val(TotCurQtyStr) > 0 Then
					TotCurQtyStrQty = Val(AddInTab) / Val(TotCurQtyStr)
					TotCurQtyStrQty = Fix(Val(TotCurQtyStrQty))
					CurQty = Val(CurQty) + Val(TotCurQtyStrQty)
					AddInTab = Val(AddInTab) Mod Val(TotCurQtyStr)
					AddInTab = Fix(Val(AddInTab))
				End If
			End If
			CurQty = VB6.Format(Val(CurQty), "########0;{########0}")
			AddInTab = VB6.Format(Val(AddInTab), "########0;{########0}")
			If Val(AddInTab) > 0 Then
				P_Lbl1.Text = "Cur Qty: " & CurQty & "-" & AddInTab
			Else
				P_Lbl1.Text = "Cur Qty: " & CurQty
			End If
			P_Lbl2.Text = "No. of Batch In Stock: " & Val(Nbatch)
		Else
			RsTemp.Open("Select Sum(Stock.Quantity) As Qty From Stock Where Stock.Pno1 = (" & Val(P_No) & ")", G_Con, 3)
			If RsTemp.Fields("Qty").Value <> "" Then
				' This plain quantity is rounded to whole units, unlike the first function, which
				' keeps up to four decimals.
				CurQty = VB6.Format(RsTemp.Fields("Qty").Value, "########0")
			Else
				CurQty = "0.00"
			End If
			RsTemp.Close()
			P_Lbl1.Text = "Cur Qty: " & CurQty
			P_Lbl2.Text = "No. of Batch In Stock: " & Val(Nbatch)
		End If

	End With

End Function
End Module
