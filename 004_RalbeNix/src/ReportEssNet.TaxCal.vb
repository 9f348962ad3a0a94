Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Linq
Partial Public Class ReportEssNet
	
	
	Public Function TaxCal(ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal TaxPlan1 As String, ByVal Addl As Double, ByVal acname As Integer, ByVal ddd As Double, ByVal RsDis As Double, ByVal constring As String, Optional vatwise As Integer = 0) As Double
		'     added for custom tax
		
		On Error Resume Next
		Dim clsErr As New clsPmsErrorLog
		
		Dim ss As String
		Dim cnt, rows As Integer
		Dim amt, samt As Double
		Dim cn As New Connection
		Dim rs As New Recordset
		
		cn.Open(constring)
		
		Dim Qs As Double
		Dim amount As Double
		Dim Samount As Double
		Dim TaxonFree, ConAmt, samt1 As Double
		Dim tsur As Double
		Dim QryTax As Double
		Dim rv As Double
		Dim AftBef, TaxRate, TaxFree As Double
		Dim LessPerOnAmt As Double
		Dim rs2 As New Recordset
		Dim ab, acs, acamount As Double
		Dim amount1 As Double
		amt = 0
		acs = 0
		samt = 0
		samt1 = 0
		
		' Rows are read in orderby order because each row can use the tax summed by the rows
		' before it.
		ss = "select taxplan.* from taxplan where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby"
		' With vatwise = 1 only the first plan row is applied.
		If vatwise = 1 Then ss = "select top 1 taxplan.* from taxplan  where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby"
		rs.Open(ss, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
		
		
		
		If rs.RecordCount <= 0 Then cn.Close() : Exit Function
		
		'check acname
		If acname > 0 Then
			rows = 0
			If rs.RecordCount > 0 Then
				rs.MoveFirst()
				Do While rs.EOF = False
					If rs.Fields("account").Value = acname Then rows = rows + 1
					rs.MoveNext()
				Loop 
			End If
			' The account has no row in this plan, so its share is 0.
			If rows = 0 Then TaxCal = 0 : cn.Close() : Exit Function
		End If
		
		
		'find gross amount
		If rs.RecordCount > 0 Then rs.MoveFirst()
		Dim DisAmt As Double
		Do While rs.EOF = False
			tsur = CDbl(rs.Fields("taxsur").Value)
			AftBef = CDbl(rs.Fields("afterbefore").Value)
			TaxRate = CDbl(rs.Fields("taxonrate").Value)
			TaxFree = CDbl(rs.Fields("taxonfree").Value)
			ConAmt = CDbl(rs.Fields("calculateon").Value)
			rv = CDbl(rs.Fields("LessPerOnAmt").Value)


			If TaxRate = 1 Then
				If TaxFree = 0 Then
					amount = Rate1 * Qty1
					amount1 = Rate1 * Qty1 'newly add
				Else
					amount = Rate1 * (Qty1 + Free1)
					amount1 = Rate1 * (Qty1 + Free1) 'newly add
				End If

				If ddd > 0 Then
					DisAmt = ddd
				Else
					' A fixed discount in ddd takes the place of the percent discount, which is
					' rounded to 2 decimals.
					DisAmt = CDbl(Format(amount1 * Dis1 / 100, "#########0.00"))
				End If

				If RsDis > 0 Then DisAmt = DisAmt + RsDis

			ElseIf TaxRate = 2 Then
				If TaxFree = 0 Then
					amount = Mrp1 * Qty1
				Else
					amount = Mrp1 * (Qty1 + Free1)
				End If


				DisAmt = 0
			ElseIf TaxRate = 3 Then
				If TaxFree = 0 Then
					' The MRP already includes this percent, so it is backed out first: MRP 105 at
					' 5% with qty 2 gives 200.
					amount = 100 / (100 + Val(rs.Fields("percent").Value)) * Mrp1 * Qty1
				Else
					amount = 100 / (100 + Val(rs.Fields("percent").Value)) * Mrp1 * (Qty1 + Free1)
				End If

				DisAmt = 0
			End If

			' calculateon 2 taxes the base alone, and 3 uses samt1. Any other value adds samt, the
			' tax of earlier rows, so later rows charge tax on tax.
			If ConAmt = 2 Then
				amount = amount
			ElseIf ConAmt = 3 And tsur = 1 Then ''kept just for perfection
				amount = amount + samt1
			ElseIf ConAmt = 3 And tsur = 2 Then ''kept just for perfection
				amount = samt1
			Else
				amount = amount + samt
			End If
			' With rv = 10 a base of 200 becomes 180.
			If rv <> 0 Then amount = amount - (amount * rv / 100)

			If TaxRate = 1 Then
				If Addl <> 0 Then amount = amount + Addl * Qty1
			End If
			If LessPerOnAmt > 0 Then DisAmt = DisAmt - (DisAmt * LessPerOnAmt / 100)

			Dim ampp As Double
			Dim tas As Double
			ampp = 0
			QryTax = 0
			Qs = amount
			TaxonFree = Qs

			If Val(rs.Fields("percent").Value) <> 0 Then
				If rs.Fields("taxsur").Value = 2 Then
					If ConAmt = 2 Then
						TaxonFree = amt
					ElseIf ConAmt = 3 Then
						TaxonFree = samt1
					Else
						TaxonFree = samount
					End If
				End If
				' afterbefore 1 subtracts the discount before the percent is applied: base 1000,
				' discount 100 at 5% gives 45.
				If rs.Fields("afterbefore").Value = 1 Then
					If rs.Fields("taxsur").Value = 3 Then
						' Surcharge type 3 accumulates into ab and lowers Qs, but never touches
						' samt or QryTax, so it is left out of both the total and the account
						' share.
						ampp = samount - ampp + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
						ab = ab + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
						Qs = Qs - (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
					Else
						samount = samount - ampp + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
						samt = samt + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
						QryTax = (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
						Qs = Qs + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
					End If
				Else
					If rs.Fields("taxsur").Value = 3 Then
						ampp = samount - ampp + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100 'tax on a
						ab = ab + (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100 'tax on A
						Qs = Qs - (TaxonFree - DisAmt) * rs.Fields("percent").Value / 100
					Else
						samount = samount - ampp + TaxonFree * rs.Fields("percent").Value / 100
						samt = samt + TaxonFree * rs.Fields("percent").Value / 100
						QryTax = TaxonFree * rs.Fields("percent").Value / 100
						Qs = Qs + TaxonFree * rs.Fields("percent").Value / 100
					End If
				End If

				' amt keeps the first nonzero running total, which taxsur 2 rows with calculateon
				' 2 use as their base.
				If amt = 0 Then amt = samt

				If ConAmt <> 3 Then
					samt1 = samt
				End If

				If rs.Fields("taxsur").Value = 1 Then
					TaxonFree = Qs
				ElseIf rs.Fields("taxsur").Value = 3 Then
					TaxonFree = Qs
				End If

				If rs.Fields("account").Value = acname Then
					acs = acs + QryTax
				End If
			End If

			rs.MoveNext()
		Loop 

		If IsDBNull(samt) Then samt = 0

		If cn.State = 1 Then cn.Close()

		Dim aq As Double
		aq = 0
		If acname > 0 Then
			aq = Val(acs)
		Else
			aq = samt
		End If


		TaxCal = aq
		Exit Function

	End Function

End Class
