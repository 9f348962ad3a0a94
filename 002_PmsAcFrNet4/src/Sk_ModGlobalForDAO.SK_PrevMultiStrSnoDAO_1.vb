Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Imports VB = Microsoft.VisualBasic
Partial Module Sk_ModGlobalForDAO

	Public Function SK_PrevMultiStrSnoDAO_1(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Database, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0) As Object


		On Error GoTo ErrF
		Dim I As Object
		Dim Lkey As Boolean = False

		' KeyCode is replaced by the result of this call. Lkey stays False unless the call changes
		' it.
		KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, Lkey)

		Dim Rs As Recordset
		Dim RecordCount1 As Object

		Dim SNO_Prefix, left_Prfx, Mdt, Mdt1, l As Object
		Dim T_val As Object
		Dim FL_key As Object

		l = Len(Trim(P_Prf))
		' The numeric part of a stored number starts one character after the prefix. For "INV",
		' Mid starts at 4.
		FL_key = Len(Trim(P_Prf)) + 1

		' Single quotes are doubled for the SQL literal, and "*" makes Like match any suffix.
		SNO_Prefix = Replace(P_Prf, "'", "''") & "*"
		T_val = VB.Len(Trim(P_Nbox.Text))
		' Takes the numeric part after the prefix. With prefix "INV" and box "INV0012", T_val is 7
		' and l is 3, so this gives "0012", and Val gives 12.
		left_Prfx = VB.Right(P_Nbox.Text, CInt(T_val - l))

		If KeyCode = 33 Or KeyCode = 38 Then

			If LTrim(RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then


				If LTrim(RTrim(Dfd)) <> "" Then
					' This takes up to ten lower numbers, nearest first. Sorting by length before
					' text keeps "INV10" ahead of "INV9".
					Rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ")" & " As Mdt From " & Tbl & " Where [" & Fd1 & "]" & " Like " & "'" & SNO_Prefix & "'" & " And Val(mid([" & Fd1 & "]," & FL_key & "))" & " < (" & Val(left_Prfx) & ")" & " And [" & Fd1 & "] is not null" & " Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & " DESC,Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
				Else
					Rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "]" & " Like " & "'" & SNO_Prefix & "'" & " And Val(mid([" & Fd1 & "]," & FL_key & "))" & " < (" & Val(left_Prfx) & ")" & " And [" & Fd1 & "] is not null" & " Order By Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
				End If


				If KeyCode = 33 Then
					' Page Up jumps to the furthest of those ten rows. Up keeps the first row,
					' which is the nearest lower number.
					Rs.MoveLast()
				End If

			Else


				If LTrim(RTrim(Dfd)) <> "" Then
					Rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ")" & " As Mdt From " & Tbl & " Where " & Fd1 & " Like " & "'" & SNO_Prefix & "'" & " Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
				Else
					Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like " & "'" & SNO_Prefix & "'" & " Order By Len(" & Fd1 & ")," & Fd1 & "")
				End If


				RecordCount1 = Rs.RecordCount


				' With a blank prefix the whole table is listed, so the current box value is found
				' here and the cursor is moved relative to it.
				SNO_Prefix = Replace(P_Nbox.Text, "'", "''") & "*"
				Rs.FindFirst("" & Fd1 & " Like '" & SNO_Prefix & "'")


				If KeyCode = 33 Then

					' Moves back at most ten rows and stops early at the start of the recordset.
					Do While Not Rs.BOF

						I = I + 1
						Rs.MovePrevious()
						If I = 10 Then
							Exit Do
						End If

					Loop

				Else
					If Not Rs.EOF Then
						Rs.MovePrevious()
					Else
						Rs.MoveLast()
					End If

				End If

			End If


			If Not Rs.EOF Then

				If LTrim(RTrim(Dfd)) <> "" Then

					Mdt = Rs(Dfd & "").Value
					Mdt1 = Rs("Mdt").Value


					' When Lkey is set, the box is filled only if the row's Dfd equals its Mdt.
					If Lkey = True And CDate(Mdt) = CDate(Mdt1) Then
						If Rs("" & Fd1 & "").Value <> "" Then
							' Only a row starting with the prefix, ignoring case, may replace the
							' box text. With a blank prefix l is 0, so every row passes.
							If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

								P_Nbox.Text = Rs("" & Fd1 & "").Value

							End If
						End If

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)
					ElseIf Lkey = False Then
						If Rs("" & Fd1 & "").Value <> "" Then
							If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

								P_Nbox.Text = Rs("" & Fd1 & "").Value

							End If
						End If

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

					End If

				Else

					If Rs("" & Fd1 & "").Value <> "" Then
						If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

							P_Nbox.Text = Rs("" & Fd1 & "").Value

						End If
					End If
				End If

			End If

			Rs.Close()

		ElseIf KeyCode = 34 Or KeyCode = 40 Then


			If LTrim(RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then

				If LTrim(RTrim(Dfd)) <> "" Then
					' This sorts ascending, so the first row is the nearest higher number and the
					' tenth is where Page Down lands.
					Rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ")" & " As Mdt From " & Tbl & " Where [" & Fd1 & "]" & " Like " & "'" & SNO_Prefix & "'" & " And Val(mid([" & Fd1 & "]," & FL_key & "))" & " > (" & Val(left_Prfx) & ")" & " And [" & Fd1 & "] is not null" & " Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len([" & Fd1 & "]),[" & Fd1 & "]")
				Else
					Rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "]" & " Like " & "'" & SNO_Prefix & "'" & " And Val(mid([" & Fd1 & "]," & FL_key & "))" & " > (" & Val(left_Prfx) & ")" & " And [" & Fd1 & "] is not null" & " Order By Len([" & Fd1 & "]),[" & Fd1 & "]")

				End If


				If KeyCode = 34 Then
					Rs.MoveLast()
				End If

			Else

				If LTrim(RTrim(Dfd)) <> "" Then
					Rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ")" & " As Mdt From " & Tbl & " Where " & Fd1 & " Like " & "'" & SNO_Prefix & "'" & " Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
				Else
					Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like " & "'" & SNO_Prefix & "'" & " Order By Len(" & Fd1 & ")," & Fd1 & "")
				End If

				SNO_Prefix = Replace(P_Nbox.Text, "'", "''") & "*"
				Rs.FindFirst("" & Fd1 & " Like '" & SNO_Prefix & "'")

				If KeyCode = 34 Then

					Do While Not Rs.EOF

						I = I + 1
						Rs.MoveNext()
						If I = 10 Then
							Exit Do
						End If

					Loop

				Else
					If Not Rs.EOF Then
						Rs.MoveNext()
					End If

				End If

			End If


			If Not Rs.EOF Then

				If LTrim(RTrim(Dfd)) <> "" Then

					Mdt = Rs(Dfd & "").Value
					Mdt1 = Rs("Mdt").Value


					If Lkey = True And CDate(Mdt) = CDate(Mdt1) Then

						If Rs("" & Fd1 & "").Value <> "" Then
							If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

								P_Nbox.Text = Rs("" & Fd1 & "").Value

							End If
						End If

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)
					ElseIf Lkey = False Then

						If Rs("" & Fd1 & "").Value <> "" Then
							If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

								P_Nbox.Text = Rs("" & Fd1 & "").Value

							End If
						End If

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

					End If

				Else

					If Rs("" & Fd1 & "").Value <> "" Then
						If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

							P_Nbox.Text = Rs("" & Fd1 & "").Value

						End If
					End If
				End If

			End If

			Rs.Close()

		ElseIf KeyCode = 45 Then ' Insert

			' Insert produces a new number only while P_Insert is 0.
			If P_Insert = 0 Then
				P_Nbox.Text = SK_NewMultiSeriesNoDAO(P_Prf, Fd1, Tbl, P_Db, P_Date, Dfd, P_Startno, "")
			End If
		Else

			' For other keys, rights are checked only when Dfd is given. Without Dfd nothing
			' changes.
			Dim Rs1 As Object = New ADODB.Recordset

			If LTrim(RTrim(Dfd)) <> "" Then

				Rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ")" & " As Mdt From " & Tbl & " Where [" & Fd1 & "] = '" & Replace(P_Nbox.Text, "'", "''") & "'" & " Group By [" & Fd1 & "]," & Dfd & "")
				RecordCount1 = Rs.RecordCount


				If RecordCount1 > 0 Then
					Mdt = Rs(Dfd & "").Value
					Mdt1 = Rs("Mdt").Value

					' A number whose date differs from Mdt gets rights 0. Any other found number,
					' or one not in the table, gets rights 1.
					If Lkey = True And CDate(Mdt) <> CDate(Mdt1) Then

						Call Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Date.MinValue, "", "", False)

					ElseIf Lkey = True And CDate(Mdt) = CDate(Mdt1) Then

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

					ElseIf Lkey = False Then

						Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

					End If
				Else

					Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

				End If

				Rs.Close()

			End If

		End If

		Exit Function
ErrF:


		' After an error, this falls back to the last row of Rs and applies the same fill and
		' rights rules.
		If Rs Is Nothing Then
			Exit Function
		End If
		If Rs.BOF And Rs.EOF Then
			Rs.Close()
			Exit Function
		End If
		Rs.MoveLast()
		If Not Rs.EOF Then

			If LTrim(RTrim(Dfd)) <> "" Then

				Mdt = Rs(Dfd & "").Value
				Mdt1 = Rs("Mdt").Value


				If Lkey = True And CDate(Mdt) = CDate(Mdt1) Then

					If Rs("" & Fd1 & "").Value <> "" Then
						If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

							P_Nbox.Text = Rs("" & Fd1 & "").Value

						End If
					End If

					Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

				ElseIf Lkey = False Then

					If Rs("" & Fd1 & "").Value <> "" Then
						If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then

							P_Nbox.Text = Rs("" & Fd1 & "").Value

						End If
					End If

					Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)

				End If

			Else

				If Rs("" & Fd1 & "").Value <> "" Then
					If UCase(Left(Rs("" & Fd1 & "").Value, l)) = UCase(P_Prf) Then
						P_Nbox.Text = Rs("" & Fd1 & "").Value

					End If
				End If
			End If

		End If

		Rs.Close()

	End Function

End Module
