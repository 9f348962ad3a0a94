Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Partial Module Sk_ModSelection
	
	Public Function Sk_ProdSelectionWindow(ByRef P_Nbox As System.Windows.Forms.Control, ByRef P_Tbox As System.Windows.Forms.TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0) As Object
		Dim CurrentBalance As Object
		Dim xLeft, xTop, xHeight, xWidth, xFormRight, xFormBottom, Rsqry, TransId, SelRow, x As Object
		Dim RsLst As ADODB.Recordset
		Dim CurCaption As Object
		Dim BareRs As Object
		Dim a_rect As RECT
		' Any failing step, such as an empty query or an unreadable field, is skipped and the
		' popup still opens.
		On Error Resume Next
		Dim UserName As Object
		With UserName
			UserName.Text1.Text = ""
			UserName.Text2.Text = ""
			UserName.Label1.text = VB.LTrim(VB.RTrim(P_Nbox.Text))
			UserName.MSHFlexGrid1.Tag = Rsqry
			UserName.Label10.text = P_Qtype
			
			'height of the cursle control P_NBox
			GetWindowRect(P_Nbox.Handle.ToInt32, a_rect)
			' GetWindowRect returns screen pixels, while positions here are worked out in twips.
			xTop = a_rect.Top * VB6.TwipsPerPixelY
			
			xLeft = a_rect.Left_Renamed * VB6.TwipsPerPixelX
			xHeight = a_rect.bottom * VB6.TwipsPerPixelY
			xWidth = a_rect.Right_Renamed * VB6.TwipsPerPixelX
			
			'maximising the form witdh or height more than the screen size
			xFormRight = VB6.PixelsToTwipsX(UserName.Width) + xLeft
			xFormBottom = VB6.PixelsToTwipsY(UserName.Height) + xTop
			' If the popup would run past the right edge of the primary screen, its right edge is
			' lined up with the field's right edge instead.
			If xFormRight > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
				xLeft = xWidth - VB6.PixelsToTwipsX(UserName.Width)
			End If
			
			' If the popup would run past the bottom of the screen, its bottom edge is lined up
			' with the field's bottom instead.
			If xFormBottom > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
				xTop = xHeight - VB6.PixelsToTwipsY(UserName.Height)
			End If
			UserName.Top = VB6.TwipsToPixelsY(xTop)
			UserName.Left = VB6.TwipsToPixelsX(xLeft)
			
			' One header row plus one data row lets the headings be written even when no recordset
			' is bound.
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.set_Cols(13)
			.MSHFlexGrid1.FixedRows = 1
			
			RsLst = New ADODB.Recordset
			TransId = 5
			RsLst.Open("Select * From Parameter", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
			If RsLst.Fields("ProdSelectiongrid").Value <> "" Then
				.Label6.text = RsLst.Fields("ProdSelectiongrid").Value
			End If
			RsLst.Close()
			
			' The ProdSelectiongrid setting of 2 lists only products sharing the typed initial;
			' any other value lists every product.
			If VB.Val(.Label6.text) = "2" Then
				' With no text and no earlier choice there is no initial to filter on, so every
				' product is listed.
				If VB.LTrim(VB.RTrim(P_Nbox.Text)) = "" And VB.LTrim(VB.RTrim(P_Nbox.Tag)) = "" Then
					x = 0
					Rsqry = "SELECT product.Pno1,product.pname,product.Pno," & "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING, party.pname,product.groupname,Product.Purchasetax,Product.Saletax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
				Else
					If VB.LTrim(VB.RTrim(P_Nbox.Text)) = "" Then
						' Only the first character is used, e.g. "Sugar" gives the pattern "S%"; a
						' quote is doubled so it cannot end the SQL string.
						CurCaption = VB.Left(P_Nbox.Tag, 1) & "%"
					Else
						CurCaption = VB.Left(P_Nbox.Text, 1) & "%"
					End If
					Rsqry = "SELECT product.Pno1,product.pname,product.Pno," & "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + " & "Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp" & " FROM product LEFT JOIN party ON product.company = party.pcode " & "Where product.pname Like '" & VB.Replace(CurCaption, "'", "''") & "' Order By product.pname"
				End If
				RsLst.Open(Rsqry, P_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
				If RsLst.EOF = False Then
					.MSHFlexGrid1.Recordset = RsLst
				Else
					RsLst.Close()
					' When the typed initial matches nothing, the search is retried with the
					' initial of the last chosen name kept in P_Nbox.Tag; if that also finds
					' nothing, the grid keeps its empty data row.
					CurCaption = VB.Left(P_Nbox.Tag, 1) & "%"
					Rsqry = "SELECT product.Pno1,product.pname,product.Pno," & "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + " & "Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp" & " FROM product LEFT JOIN party ON product.company = party.pcode " & "Where product.pname Like '" & VB.Replace(CurCaption, "'", "''") & "' Order By product.pname"
					RsLst.Open(Rsqry, P_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
					If RsLst.EOF = False Then
						.MSHFlexGrid1.Recordset = RsLst
					End If
				End If
				RsLst.Close()
			Else
				Rsqry = "SELECT product.Pno1,product.pname,product.Pno," & "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING, party.pname,product.groupname,Product.Purchasetax,Product.Saletax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
				RsLst.Open(Rsqry, P_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
				If RsLst.EOF = False Then
					.MSHFlexGrid1.Recordset = RsLst
				End If
				RsLst.Close()
			End If
			
			'fixing headings
			.MSHFlexGrid1.set_TextMatrix(0, 0, "NO")
			.MSHFlexGrid1.set_ColWidth(0, 1000)
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 1, "PRODUCT NAME")
			.MSHFlexGrid1.set_ColWidth(1, 3000)
			.MSHFlexGrid1.set_ColAlignment(1, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 2, "PNO")
			.MSHFlexGrid1.set_ColWidth(2, 1000)
			.MSHFlexGrid1.set_ColAlignment(2, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 3, "PACKING")
			.MSHFlexGrid1.set_ColWidth(3, 1000)
			.MSHFlexGrid1.set_ColAlignment(3, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 4, "COMPANY")
			.MSHFlexGrid1.set_ColWidth(4, 3000)
			.MSHFlexGrid1.set_ColAlignment(4, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 5, "GROUP")
			.MSHFlexGrid1.set_ColWidth(5, 1500)
			.MSHFlexGrid1.set_ColAlignment(5, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 6, "P.TAX")
			.MSHFlexGrid1.set_ColWidth(6, 1500)
			.MSHFlexGrid1.set_ColAlignment(6, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 7, "S.TAX")
			.MSHFlexGrid1.set_ColWidth(7, 1500)
			.MSHFlexGrid1.set_ColAlignment(7, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 8, "PK1")
			' A width of 1 hides columns 8 to 12 while their values stay readable below.
			.MSHFlexGrid1.set_ColWidth(8, 1)
			.MSHFlexGrid1.set_ColAlignment(8, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 9, "PK2")
			.MSHFlexGrid1.set_ColWidth(9, 1)
			.MSHFlexGrid1.set_ColAlignment(9, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 10, "PRATE")
			.MSHFlexGrid1.set_ColWidth(10, 1)
			.MSHFlexGrid1.set_ColAlignment(10, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 11, "SRATE")
			.MSHFlexGrid1.set_ColWidth(11, 1)
			.MSHFlexGrid1.set_ColAlignment(11, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)
			
			.MSHFlexGrid1.set_TextMatrix(0, 12, "MRP")
			.MSHFlexGrid1.set_ColWidth(12, 1)
			.MSHFlexGrid1.set_ColAlignment(12, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(12, 1)
			
			.MSHFlexGrid1.col = P_FocusCol
			.Label9.text = CurrentBalance
			.MSHFlexGrid1.LeftCol = 0
			
			' Scroll right until the column after the focus column shows; stopping when the focus
			' column is leftmost ends the loop even if the next column never fits.
			If P_FocusCol < .MSHFlexGrid1.get_Cols - 1 Then
				If .MSHFlexGrid1.get_ColIsVisible(P_FocusCol + 1) = False Then
					Do Until .MSHFlexGrid1.get_ColIsVisible(P_FocusCol + 1) = True
						.MSHFlexGrid1.LeftCol = .MSHFlexGrid1.LeftCol + 1
						If .MSHFlexGrid1.LeftCol = P_FocusCol Then
							Exit Do
						End If
					Loop
				End If
			Else
				If .MSHFlexGrid1.get_ColIsVisible(P_FocusCol) = False Then
					.MSHFlexGrid1.LeftCol = P_FocusCol
				End If
			End If
			
			' These boxes and the stock figure show the highlighted row; column 0 holds Pno1,
			' passed as the product number for stock.
			BareRs = .MSHFlexGrid1.Row
			.Pack1.text = VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 8))
			.Pack2.text = VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 9))
			.PRATE.text = VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 10))
			.SRATE.text = VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 11))
			.MRP.text = VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 12))
			.SCHEME.text = ""
			.EXCISE.text = ""
			.DISCOUNT.text = ""
			.PWEXCISE.text = ""
			.PTAX.text = .MSHFlexGrid1.get_TextMatrix(BareRs, 6)
			.STAX.text = .MSHFlexGrid1.get_TextMatrix(BareRs, 7)
			
			Sk_ProdStockCurQtyForSelWnd(VB.Val(.MSHFlexGrid1.get_TextMatrix(BareRs, 0)), VB.Val(.Pack1.text), VB.Val(.Pack2.text), .Label11, .Label3, VB.Val(.Label10.Text))
			.MSHFlexGrid1.Tag = P_Qtype
			
			If VB.LTrim(VB.RTrim(P_Nbox.Text)) = "" Then
				If VB.LTrim(VB.RTrim(P_Nbox.Tag)) <> "" Then
					Call SK_Resetgridtext(.MSHFlexGrid1, VB.LTrim(VB.RTrim(P_Nbox.Tag)), 0)
				End If
			Else
				Call SK_Resetgridtext(.MSHFlexGrid1, VB.LTrim(VB.RTrim(P_Nbox.Text)), 0)
			End If
			
			.Label1.text = ""
			.ShowDialog()
			SelRow = .MSHFlexGrid1.Row
			' Only when Text2 holds zero or no number are the code and name copied back and focus
			' moved on; otherwise the caller's boxes stay as they were.
			If VB.Val(.Text2.Text) = 0 Then
				P_Tbox.Text = .Text1.Text
				P_Nbox.Text = .MSHFlexGrid1.get_TextMatrix(SelRow, 1)
				P_Sbox.Focus()
			End If
			' The Tag is written even when the choice was not confirmed, so the next opening with
			' an empty box filters on this name's initial.
			P_Nbox.Tag = .MSHFlexGrid1.get_TextMatrix(SelRow, 1)
			UserName.close()
		End With
	End Function
End Module
