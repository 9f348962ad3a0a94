Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports PmsAcFrNet4.Utility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports stdole
Imports System.Drawing.Printing
Partial Module Module2
	Public Sub asLoadSaleQtyF2(ByRef frm As Object, ByRef FrameContainer As System.Windows.Forms.GroupBox, ByRef asGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef fld As String, ByRef sender As System.Windows.Forms.TextBox)
		' Any failing step is skipped. A failed query or a missing field leaves the cells as they
		' were filled so far.
		On Error Resume Next
		
		' A second call while the popup is open only hides it, so the same key toggles it.
		If FrameContainer.Visible = True Then
			FrameContainer.Visible = False
			Exit Sub
		End If
		' Setting rows and cols to 0 first clears the previous record's text before the 5 x 7
		' layout is rebuilt.
		asGrid.Rows = 0
		asGrid.Cols = 0
		asGrid.Cols = 7
		asGrid.Rows = 5
		asGrid.set_TextMatrix(0, 0, "Qty + Free ")
		asGrid.set_ColWidth(0, 1200)
		asGrid.set_TextMatrix(0, 1, ":")
		asGrid.set_ColWidth(1, 150)
		asGrid.set_TextMatrix(0, 2, "")
		asGrid.set_ColWidth(2, 1400)
		asGrid.set_TextMatrix(0, 3, "")
		asGrid.set_ColWidth(3, 100)
		asGrid.set_TextMatrix(0, 4, "Tax Plan ")
		asGrid.set_ColWidth(4, 1200)
		asGrid.set_TextMatrix(0, 5, ":")
		asGrid.set_ColWidth(5, 150)
		asGrid.set_TextMatrix(0, 6, "")
		asGrid.set_ColWidth(6, 2000)
		asGrid.set_TextMatrix(1, 0, "Scheme")
		asGrid.set_TextMatrix(1, 1, ":")
		asGrid.set_TextMatrix(1, 2, "")
		asGrid.set_TextMatrix(1, 3, "")
		asGrid.set_TextMatrix(1, 4, "MRP")
		asGrid.set_TextMatrix(1, 5, ":")
		asGrid.set_TextMatrix(1, 6, "")
		asGrid.set_TextMatrix(2, 0, "Rate")
		asGrid.set_TextMatrix(2, 1, ":")
		asGrid.set_TextMatrix(2, 2, "")
		asGrid.set_TextMatrix(2, 3, "")
		asGrid.set_TextMatrix(2, 4, "Inv & Date")
		asGrid.set_TextMatrix(2, 5, ":")
		asGrid.set_TextMatrix(2, 6, "")
		asGrid.set_TextMatrix(3, 0, "Net Rate")
		asGrid.set_TextMatrix(3, 1, ":")
		asGrid.set_TextMatrix(3, 2, "")
		asGrid.set_TextMatrix(3, 3, "")
		asGrid.set_TextMatrix(3, 4, "Dis (Rs)")
		asGrid.set_TextMatrix(3, 5, ":")
		asGrid.set_TextMatrix(3, 6, "")
		asGrid.set_TextMatrix(4, 0, "Discount")
		asGrid.set_TextMatrix(4, 1, ":")
		asGrid.set_TextMatrix(4, 2, "")
		asGrid.set_TextMatrix(4, 3, "")
		asGrid.set_TextMatrix(4, 4, "Dis (Amt)")
		asGrid.set_TextMatrix(4, 5, ":")
		asGrid.set_TextMatrix(4, 6, "")
		Dim mValue As Object
		Dim SchemeShow As Short
		Dim OpenQry As String
		Dim rsDataBaseName As Object
		Dim [GetType] As String
		Dim rsProcess As Object
		If fld = "saleautoshowqtyf2" Then
			[GetType] = "SALE"
		ElseIf fld = "toutautoshowqtyf2" Then 
			[GetType] = "TOUT"
		ElseIf fld = "AppRateShowAutoOnQty" Then 
			[GetType] = "PACK"
		Else
			[GetType] = "SALETOUT"
		End If
		If FrameContainer.Visible = True Then
			If Mytable328.Fields(fld).Value = False Then Exit Sub
		End If
		Dim rsTemp As Object
		If FrameContainer.Visible = False Then
			Dim OpenStr As String
			Dim TxtLen As Object
			Dim LenForBlank As Object
			Dim CharAsc As Object
			Dim PidValue As Object
			Dim PrdValue As Object
			Dim PrdPid As Object
			
			Dim rsPrd As New ADODB.Recordset
			PidValue = frm.TextParty.Text
			If PidValue = "" Then Exit Sub
			
			' The party code is the number after the last space in the party text, e.g. "ABC
			' TRADERS 125" gives 125. With no space the loop ends at 0, so Val reads the whole
			' text.
			For LenForBlank = Len(PidValue) To 1 Step - 1
				If Mid(PidValue, LenForBlank, 1) = " " Then
					Exit For
				End If
			Next
			
			PidValue = Val(Mid(PidValue, LenForBlank + 1, Len(PidValue)))
			PrdValue = frm.TextPrd.Text
			If PrdValue = "" Then Exit Sub
			' The product code comes from WhatsThisHelpID, not from the product text shown.
			PrdPid = Val(frm.TextPrd.WhatsThisHelpID)
			SchemeShow = 0
			OpenQry = "select fieldvalue1 from parameter2 where fieldname1='QtyDetailOnF2'"
			rsPrd.Open(OpenQry, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			If rsPrd.RecordCount > 0 Then
				SchemeShow = rsPrd.Fields("fieldvalue1").Value
			End If
			' A missing parameter row or 0 counts as 1, one source chosen by fld. Only 2 joins
			' sales and transfers in one list.
			If SchemeShow = 0 Then SchemeShow = 1
			rsPrd.Close()
			OpenStr = ""
			
			
			If SchemeShow = 2 Then
				OpenStr = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " union " & " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from transferout s inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
			ElseIf SchemeShow = 1 Then 
				If [GetType] = "SALE" Then
					OpenStr = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
				ElseIf [GetType] = "TOUT" Then 
					OpenStr = " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from transferout s inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
				ElseIf [GetType] = "PACK" Then 
					' Pack detail has no disqty or disfornet columns. The 0 constants give the
					' same columns as the other queries, so the field reads below work for every
					' source.
					OpenStr = " select 'PACK' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,0 AS disqty,sd.discountrs,0 AS disfornet,sd.recpos,sd.netrate  from PACK s inner join packdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
				End If
			End If
			
			
			' Rows are ordered by invoice date, then recpos, newest first. Only the first row is
			' shown.
			rsTemp = Db.OpenRecordset(OpenStr, DAO.RecordsetTypeEnum.dbOpenDynaset)
			CharAsc = 1
			If rsTemp.RecordCount > 0 Then
				rsTemp.MoveFirst()
			Else
				mValue = 0
				' When the current year has no match, older yearly databases are tried from
				' dbCount down to 1, stopping at the first one with a row. If none has a row,
				' mValue stays 0 and the popup stays hidden.
				For LenForBlank = dbCount To 1 Step - 1
					rsDataBaseName = dbNames(LenForBlank)
					RsData = DAODBEngine.Workspaces(0).OpenDatabase(WArea & rsDataBaseName & ".accdb", False, False, DbSetPassword)
					If SchemeShow = 2 Then
						OpenStr = "" & "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  " & "from sale s inner join saledetail sd on s.invno=sd.invno" & " where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " union " & " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate " & " from transferout s inner join transferoutdetail sd on s.invno=sd.invno" & " where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
					ElseIf SchemeShow = 1 Then 
						If [GetType] = "SALE" Then
							OpenStr = "" & "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  " & "from sale s inner join saledetail sd on s.invno=sd.invno" & " where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
						ElseIf [GetType] = "TOUT" Then 
							OpenStr = "" & " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate " & " from transferout s inner join transferoutdetail sd on s.invno=sd.invno" & " where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
						ElseIf [GetType] = "PACK" Then 
							OpenStr = "" & " select 'PACK' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate, sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,0 AS disqty,sd.discountrs,0 AS disfornet,sd.recpos,sd.netrate " & " from PACK s inner join packdetail sd on s.invno=sd.invno" & " where s.pcode =" & Trim(Str(PidValue)) & " and sd.pno1=" & Trim(Str(PrdPid)) & " order by s.invdate desc,sd.recpos desc"
						End If
					End If
					rsProcess = RsData.OpenRecordset(OpenStr, DAO.RecordsetTypeEnum.dbOpenDynaset)
					rsTemp = rsProcess
					If rsTemp.RecordCount > 0 Then
						mValue = 1
						Exit For
					End If
					rsProcess.Close()
					RsData.Close()
				Next
				If mValue = 0 Then Exit Sub
			End If
			Dim StrQuant As String
			If rsTemp.RecordCount > 0 Then
				StrQuant = ""
				' Str puts a leading space before positive numbers, hence the trims. The cell
				' reads like "10+2".
				If Len(LTrim(RTrim(Str(rsTemp.Fields("quantity").Value)))) > 0 Then
					StrQuant = (Trim(Val(StrQuant) + LTrim(RTrim(Str(rsTemp.Fields("quantity").Value)))))
				End If
				If Len(LTrim(RTrim(Str(rsTemp.Fields("freequantity").Value)))) > 0 Then
					StrQuant = StrQuant + "+" + LTrim(RTrim(Str(rsTemp.Fields("freequantity").Value)))
				End If
				asGrid.set_TextMatrix(0, 2, StrQuant)
				Dim strScheme As String
				strScheme = ""
				strScheme = rsTemp.Fields("invno").Value
				If rsTemp.Fields("itype").Value = "SALE" Then
					asGrid.set_TextMatrix(2, 6, "(S) " & rsTemp.Fields("invno").Value + " " + VB6.Format(rsTemp.Fields("invdate").Value, "dd/MM/yy"))
				ElseIf rsTemp.Fields("itype").Value = "TOUT" Then 
					asGrid.set_TextMatrix(2, 6, "(T) " & rsTemp.Fields("invno").Value + " " + VB6.Format(rsTemp.Fields("invdate").Value, "dd/MM/yy"))
				ElseIf rsTemp.Fields("itype").Value = "PACK" Then 
					asGrid.set_TextMatrix(2, 6, "(P) " & rsTemp.Fields("invno").Value + " " + VB6.Format(rsTemp.Fields("invdate").Value, "dd/MM/yy"))
				End If
				' Stored scheme text wins. Otherwise a ratio is built from quantity and free when
				' free is above 0, else "No Scheme" is shown.
				If Len(LTrim(RTrim(rsTemp.Fields("scheme").Value))) > 0 Then
					asGrid.set_TextMatrix(1, 2, LTrim(RTrim(rsTemp.Fields("scheme").Value)))
				ElseIf rsTemp.Fields("freequantity").Value > 0 Then 
					Dim strPart As Object
					Dim strPartFree As Object
					' The Or lets either whole part through, but the test below needs both parts
					' whole. Any fractional value is shown as formatted quantity+free instead,
					' e.g. 2.5 and 1 give "2.5+1.0".
					If rsTemp.Fields("quantity").Value = Int(rsTemp.Fields("quantity").Value) Or rsTemp.Fields("freequantity").Value = Int(rsTemp.Fields("freequantity").Value) Then
						
						Dim q1, q2
						q1 = Int(rsTemp.Fields("quantity").Value)
						q2 = Int(rsTemp.Fields("freequantity").Value)
						
						If q1 = rsTemp.Fields("quantity").Value And q2 = rsTemp.Fields("freequantity").Value Then
							q1 = Int(rsTemp.Fields("quantity").Value)
							q2 = Int(rsTemp.Fields("freequantity").Value)
							
							Dim k, l
							
							' The loop divides both parts by every k from 2 up to the smaller part
							' whenever both divide evenly. Example: 10 and 4 give 5+2, and 100 and
							' 20 give 5+1 through the Mod step above.
							If q1 < q2 Then
								l = q1
							Else
								l = q2
							End If
							
							' q2 is at least 1 here, because free is above 0 and whole, so Mod
							' never divides by zero. When free divides quantity exactly, as in 12
							' and 2, the result is 6+1.
							If q1 Mod q2 = 0 Then q1 = q1 / q2 : q2 = 1
							
							strPart = q1
							strPartFree = q2
							
							For k = 2 To l
								Do While strPart Mod k = 0 And strPartFree Mod k = 0
									strPart = strPart / k
									strPartFree = strPartFree / k
								Loop
							Next
							
						Else
							strPart = VB6.Format(rsTemp.Fields("quantity").Value, "#####.0#")
							strPartFree = VB6.Format(rsTemp.Fields("freequantity").Value, "#####.0#")
						End If
					Else
						strPart = VB6.Format(rsTemp.Fields("quantity").Value, "#####.0#")
						strPartFree = VB6.Format(rsTemp.Fields("freequantity").Value, "#####.0#")
					End If
					asGrid.set_TextMatrix(1, 2, LTrim(RTrim(strPart)) + "+" + LTrim(RTrim(strPartFree)))
				Else
					asGrid.set_TextMatrix(1, 2, "No Scheme")
				End If
				' The original rate is preferred and the plain rate is only a fallback when
				' orgrate is not positive.
				If rsTemp.Fields("orgrate").Value > 0 Then
					asGrid.set_TextMatrix(2, 2, DecimalUpto24Num(rsTemp.Fields("orgrate").Value))
				Else
					asGrid.set_TextMatrix(2, 2, DecimalUpto24Num(rsTemp.Fields("rate").Value))
				End If
				' With multidiscount on, stored batchtoprint text replaces the discount percent.
				If Mytable328.Fields("multidiscount").Value = True And Len(LTrim(RTrim(rsTemp.Fields("batchtoprint").Value))) > 0 Then
					asGrid.set_TextMatrix(4, 2, rsTemp.Fields("batchtoprint").Value)
				Else
					asGrid.set_TextMatrix(4, 2, VB6.Format(rsTemp.Fields("discountper").Value, "########0.00"))
				End If
				asGrid.set_TextMatrix(0, 6, LTrim(RTrim(rsTemp.Fields("taxper").Value)))
				asGrid.set_TextMatrix(1, 6, VB6.Format(LTrim(RTrim(Str(rsTemp.Fields("mrp").Value))), "########0.00"))
				' Shown like "5(12.50)". When disqty, disfornet or netrate is not positive, its
				' cell stays blank.
				If rsTemp.Fields("disqty").Value > 0 Then
					asGrid.set_TextMatrix(3, 6, rsTemp.Fields("disqty").Value & "(" & VB6.Format(rsTemp.Fields("discountrs").Value, "#######0.00") & ")")
				End If
				If rsTemp.Fields("disfornet").Value > 0 Then
					asGrid.set_TextMatrix(4, 6, VB6.Format(rsTemp.Fields("disfornet").Value, "#######0.00"))
				End If
				If rsTemp.Fields("netrate").Value > 0 Then
					asGrid.set_TextMatrix(3, 2, VB6.Format(rsTemp.Fields("netrate").Value, "#######0.00"))
				End If
			End If
			rsTemp.Close()
			If mValue = 1 Then RsData.Close()
			' In MSHFlexGrid, alignment 1 is left-centre for the label columns and 7 is
			' right-centre for the value columns.
			asGrid.set_ColAlignment(0, 1)
			asGrid.set_ColAlignment(1, 1)
			asGrid.set_ColAlignment(4, 1)
			asGrid.set_ColAlignment(2, 7)
			asGrid.set_ColAlignment(6, 7)
			' CellFontBold applies only to the current Row and Col, so each label cell is selected
			' in turn.
			asGrid.Col = 0
			asGrid.Row = 0
			asGrid.CellFontBold = True
			asGrid.Row = 1
			asGrid.CellFontBold = True
			asGrid.Row = 2
			asGrid.CellFontBold = True
			asGrid.Row = 3
			asGrid.CellFontBold = True
			asGrid.Row = 4
			asGrid.CellFontBold = True
			asGrid.Col = 1
			asGrid.Row = 0
			asGrid.CellFontBold = True
			asGrid.Row = 1
			asGrid.CellFontBold = True
			asGrid.Row = 2
			asGrid.CellFontBold = True
			asGrid.Row = 3
			asGrid.CellFontBold = True
			asGrid.Row = 4
			asGrid.CellFontBold = True
			asGrid.Col = 4
			asGrid.Row = 0
			asGrid.CellFontBold = True
			asGrid.Row = 1
			asGrid.CellFontBold = True
			asGrid.Row = 2
			asGrid.CellFontBold = True
			asGrid.Row = 3
			asGrid.CellFontBold = True
			asGrid.Row = 4
			asGrid.CellFontBold = True
			asGrid.Col = 5
			asGrid.Row = 0
			asGrid.CellFontBold = True
			asGrid.Row = 1
			asGrid.CellFontBold = True
			asGrid.Row = 2
			asGrid.CellFontBold = True
			asGrid.Row = 3
			asGrid.CellFontBold = True
			asGrid.Row = 4
			asGrid.CellFontBold = True
			Dim rc As RECT
			Dim f As RECT
			' Both rectangles are in screen pixels, so their difference is the text box position
			' inside the form, including border and title bar.
			GetWindowRect(sender.Handle.ToInt32, rc) 'Try To get text box coordinates
			GetWindowRect(sender.FindForm.Handle.ToInt32, f) 'Try to get form coordinates
			Dim mTop As Object
			Dim mLeft As Object
			Dim mWidth As Object
			Dim TopValue As Object
			Dim TextLeftHEI As Object
			Dim leftValue As Object
			Dim TopValueHei As Object
			Dim leftValueHei As Object
			
			mTop = rc.bottom - f.Top 'Determine where to place col flex based on textbox bottom
			mLeft = rc.Left_Renamed - f.Left_Renamed 'Determine where to place col flex based on textbox Left
			mWidth = VB6.PixelsToTwipsX(sender.Width) / VB6.TwipsPerPixelX
			TextLeftHEI = Val(TextLeftHEI) / VB6.TwipsPerPixelX
			TopValue = mLeft * VB6.TwipsPerPixelX
			leftValue = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - 3100
			TopValueHei = mTop * VB6.TwipsPerPixelX
			leftValueHei = VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - 2950
			
			' Flag 32 is SWP_FRAMECHANGED. The frame is placed 150 px left and 25 px above the
			' text box bottom. The size given here is replaced just below by 6300 x 2000 twips,
			' which is 420 x 133 px at 15 twips per pixel.
			SetWindowPos(FrameContainer.Handle.ToInt32, 0, mLeft - 150, mTop - 25, 380, 200, 32)
			FrameContainer.Visible = True
			FrameContainer.Width = VB6.TwipsToPixelsX(6300)
			FrameContainer.Height = VB6.TwipsToPixelsY(2000)
			' Pack popups ignore the text box and go to a fixed spot, 4500 twips left and 900
			' twips down.
			If [GetType] = "PACK" Then
				FrameContainer.Top = VB6.TwipsToPixelsY(900)
				FrameContainer.Left = VB6.TwipsToPixelsX(4500)
				FrameContainer.BringToFront()
			End If
		End If
	End Sub
End Module
