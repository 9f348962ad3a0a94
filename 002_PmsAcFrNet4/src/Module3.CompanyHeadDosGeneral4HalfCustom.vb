Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop
Partial Module Module3
	Function CompanyHeadDosGeneral4HalfCustom() As Object
		' If a field read fails, the statement is skipped, so P keeps the empty value set below.
		On Error Resume Next
		Dim M, C, D, N As Object
		Dim A As Short
		Dim b() As Object
		Dim Cnt, f, E, G, Head As Object
		Dim Q As Object
		Dim J, I As Object
		Dim P As Object
		Dim G1, O As Object
		Dim G2 As Object
		Dim The As Object
		Dim l As Object
		Dim OUTT As String
		Dim FixedText As New VB6.FixedLengthString(25)
		ReDim b(10)
		Cnt = 1
		For N = 1 To 9
			I = "headline" & LTrim(Str(N))
			If Len(LTrim(RTrim((Mytable900.Fields(I).Value)))) > 0 Then
				b(Cnt) = RTrim(Mytable900.Fields(I).Value)
				Cnt = Cnt + 1
			End If
		Next
		' The last pass reads the unused slot b(Cnt), which is empty, so its inner loop does not
		' run. D then ends at Cnt + 1, so with three headlines M starts at 5.
		For D = 1 To Cnt
			Head = b(D)
			J = Len(Head)
			C = 1
			' Each headline holds segments of the form field,column,style,width, each ending with
			' a tilde.
			Do While C < J
				G = InStr(C, Head, "~")
				If G > 0 Then
					The = Mid(Head, C, G - C)
					C = G + 1
					f = InStr(1, The, ",")
					G1 = Mid(The, 1, f - 1)
					l = f + 1
					f = InStr(l, The, ",")
					O = Mid(The, l, f - l)
					l = f + 1
					f = InStr(l, The, ",")
					G2 = Mid(The, l, f - l)
					l = f + 1
					' Everything after the third comma is the width. A non-numeric width gives 0.
					A = Val(Mid(The, l, Len(The) - f))
					l = f + 1
					P = ""
					Select Case UCase(G1)
						Case "NAME"
							P = LTrim(Mytable1000.Fields("name").Value)
						Case "ADDRESS1"
							P = LTrim(Mytable1000.Fields("address1").Value)
						Case "ADDRESS2"
							P = LTrim(Mytable1000.Fields("address2").Value)
						Case "CITY"
							P = LTrim(Mytable1000.Fields("city").Value)
						Case "STATE"
							P = LTrim(Mytable1000.Fields("state").Value)
						Case "PINCODE"
							P = LTrim(Mytable1000.Fields("pincode").Value)
						Case "PHONE1"
							P = LTrim(Mytable1000.Fields("phone1").Value)
						Case "PHONE2"
							P = LTrim(Mytable1000.Fields("phone2").Value)
						Case "PHONE3"
							P = LTrim(Mytable1000.Fields("phone3").Value)
						Case "FAXNO"
							P = LTrim(Mytable1000.Fields("faxno").Value)
						Case "EMAIL"
							P = LTrim(Mytable1000.Fields("email").Value)
						Case "WEBSITE"
							P = LTrim(Mytable1000.Fields("WEBSITE").Value)
						Case "DLNO"
							P = LTrim(Mytable1000.Fields("DLNO").Value)
						Case "BSTNO"
							P = LTrim(Mytable1000.Fields("bstno").Value)
						Case "CSTNO"
							P = LTrim(Mytable1000.Fields("cstno").Value)
						Case "NATURE"
							P = LTrim(Mytable1000.Fields("nature").Value)
						Case "DASH"
							' The rule is six characters shorter than the width, so a width of 40
							' gives 34 dashes.
							P = New String("-"c, A - 6)
						Case "DDASH"
							P = New String("="c, A - 6)
						Case Else
							' An unknown field name is printed as literal text.
							P = G1
					End Select
					' handle dash and dash-dash
					Select Case UCase(G1)
						Case "DASH"
						Case Else
							' DASH is left as built, while all other text is cut to the width.
							P = Mid(P, 1, A)
					End Select
					OUTT = ""
					' ADD the alignment stuff here
					Select Case UCase(G2)
						' Each style switches a print mode on before the text and resets it after,
						' so later text prints normally.
						Case "BL"
							' V1.2 new
							OUTT = AlignLeft(Chr(27) & "!" & Chr(8) & P & Chr(27) & "!" & Chr(0), A)
							' .. eng
						Case "BR"
							' V1.2 new
							OUTT = AlignRight(Chr(27) & "!" & Chr(8) & P & Chr(27) & "!" & Chr(0), A)
							' ..eng
						Case "BC"
							' V1.2.1a bug fix
							OUTT = AlignCentre(Chr(27) & "!" & Chr(8) & P & Chr(27) & "!" & Chr(0), A)
							' ..eng
						Case "DBC"
							' V1.2.1a bug fix
							OUTT = AlignCentre(Chr(27) & "!" & Chr(16) & Chr(27) & "!" & Chr(32) & P & Chr(27) & "!" & Chr(0), A)
							' ..eng
						Case "DL"
							OUTT = AlignLeft(Chr(27) & "W" & Chr(49) & P & Chr(27) & "W" & Chr(48), A)
						Case "DR"
							OUTT = AlignRight(Chr(27) & "W" & Chr(49) & P & Chr(27) & "W" & Chr(48), A)
						Case "DC"
							OUTT = AlignCentre(Chr(27) & "W" & Chr(49) & P & Chr(27) & "W" & Chr(48), A)
						Case "CL"
							' V1.2 new
							OUTT = AlignLeft(Chr(27) & "!" & Chr(4) & P & Chr(27) & "!" & Chr(0), A)
						Case "CR"
							' V1.2 new
							OUTT = AlignRight(Chr(27) & "!" & Chr(4) & P & Chr(27) & "!" & Chr(0), A)
						Case "CC"
							' V1.2 new
							OUTT = AlignCentre(Chr(27) & "!" & Chr(4) & P & Chr(27) & "!" & Chr(0), A)
						Case "NL"
							OUTT = AlignLeft(Chr(27) & "!" & Chr(0) & P & Chr(27) & "!" & Chr(0), A)
						Case "NR"
							OUTT = AlignRight(Chr(27) & "!" & Chr(0) & P & Chr(27) & "!" & Chr(0), A)
						Case "NC"
							OUTT = AlignCentre(Chr(27) & "!" & Chr(0) & P & Chr(27) & "!" & Chr(0), A)
						Case "NLU"
							OUTT = AlignLeft(Chr(27) & "!" & Chr(0) & Chr(27) & "!" & Chr(128) & P & Chr(27) & "!" & Chr(0), A)
						Case "NRU"
							OUTT = AlignRight(Chr(27) & "!" & Chr(0) & Chr(27) & "!" & Chr(128) & P & Chr(27) & "!" & Chr(0), A)
						Case "NCU"
							OUTT = AlignCentre(Chr(27) & "!" & Chr(0) & Chr(27) & "!" & Chr(128) & P & Chr(27) & "!" & Chr(0), A)
						Case "ML"
							OUTT = AlignLeft(Chr(27) & "!" & Chr(1) & P & Chr(27) & "!" & Chr(0), A)
						Case "MR"
							OUTT = AlignRight(Chr(27) & "!" & Chr(1) & P & Chr(27) & "!" & Chr(0), A)
						Case "MC"
							OUTT = AlignCentre(Chr(27) & "!" & Chr(1) & P & Chr(27) & "!" & Chr(0), A)
					End Select
					Print(1, TAB(O), OUTT)
				Else
					Exit Do
				End If
			Loop
		Next
		M = D
		If Mytable900.Fields("headrefby").Value = True Then
			mytemp = Db.OpenRecordset("select party.prefby from party where accounttype=2 order by prefby", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
			If mytemp.RecordCount > 0 Then mytemp.MoveFirst()
			E = "**"
			Q = 1
			' Condensed mode lets 135 characters fit on a line for the referrer list.
			Print(1, TAB(1), Chr(15))
			Do While Not mytemp.EOF
				' Wrap before adding a name that would pass 135 columns. A 35-character line
				' starts at column 50.
				If Len(E) + Len(LTrim(RTrim(mytemp.Fields("prefby").Value))) > 135 Then
					Q = (135 - Len(LTrim(RTrim(E)))) / 2
					' V 1.0.5
					PrintLine(1, TAB(Q), E)
					M = M + 1
					E = ""
				End If
				If Len(LTrim(RTrim(mytemp.Fields("prefby").Value))) > 0 Then
					E = E + LTrim(RTrim(mytemp.Fields("prefby").Value))
					E = E + "*"
				End If
				mytemp.MoveNext()
			Loop
			mytemp.Close()
			' With no referrers this prints "***" alone.
			E = E + "*"
			Q = (135 - Len(LTrim(RTrim(E)))) / 2
			PrintLine(1, TAB(Q), E)
			M = M + 1
			E = ""
		End If

		CompanyHeadDosGeneral4HalfCustom = M
	End Function
End Module
