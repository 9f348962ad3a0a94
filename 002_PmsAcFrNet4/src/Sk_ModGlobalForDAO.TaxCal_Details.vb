Imports PmsAcFrNet4.My.Resources
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.Odbc
Imports ADODB
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModGlobalForDAO
   Function TaxCal_Details(ByRef Rate1 As Double, ByRef Mrp1 As Double, ByRef Qty1 As Double, ByRef Free1 As Double, ByRef Dis1 As Single, ByRef TaxPlan1 As String, ByRef Addl As Double, ByRef acname As Integer, ByRef ddd As Double, ByRef RsDis As Double, Optional ByRef Actualrate As Double = 0, Optional ByRef KotAmt As Double = 0)
      On Error Resume Next
      Dim AccountOne As String = ""
      Dim Pc1 As Double
      Dim T3 As Object
      Dim code As Object
      Dim B2 As Object
      Dim Ts As Double
      Dim f As Double = 0
      Dim J1 As Double
      Dim rt1 As Object
      Dim r As Object
      Dim RateAmt As Object
      Dim TaxAmt As Object
      Dim rss6 As Object
      Dim TPer As Object = 0
      Dim i As Double = 0
      Dim rssDis As Object = 0
      Dim rss As Object
      Dim LessPer As Object
      Dim Priceschemeapply As Boolean
      Dim t4 As DAO.Recordset
      Dim RT2 As Object
      Dim rssCMP As Object
      Dim PC2 As Object
      Dim Chk_Adl As Object
      ' Rows run in orderby order because later rows build on the taxes of earlier ones. Quotes
      ' are doubled so that plan names with an apostrophe still match.
      t4 = Db.OpenRecordset("select taxplan.* from taxplan where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby", DAO.RecordsetTypeEnum.dbOpenDynaset)
      ' With no plan rows, the function exits without setting a value, so the caller gets Nothing
      ' rather than an empty string.
      If t4.RecordCount <= 0 Then t4.Close() : Exit Function
      If acname > 0 Then
         rssCMP = 0
         If t4.RecordCount > 0 Then
            t4.MoveFirst()
            While Not t4.EOF
               If t4.Fields("account").Value = acname Then
                  rssCMP = rssCMP + 1
               End If
               t4.MoveNext()
            End While
         End If
         ' The caller asked for one account, but no row posts to it, so an empty string is
         ' returned.
         If rssCMP = 0 Then t4.Close() : Return ""
      End If

      ' Rate1 is ByRef, so the caller also sees the scheme rate.
      If Actualrate > 0 Then
         t4.MoveFirst()
         Priceschemeapply = False
         Do While Not t4.EOF
            If t4.Fields("schemewisetaxplan").Value > 0 Then
               Priceschemeapply = True : Exit Do
            End If
            t4.MoveNext()
         Loop
         If Priceschemeapply = True Then
            Rate1 = Actualrate
         End If
      End If

      If t4.RecordCount > 0 Then t4.MoveFirst()
      While Not t4.EOF
         Chk_Adl = t4.Fields("taxsur").Value
         rt1 = t4.Fields("afterbefore").Value
         PC2 = t4.Fields("taxonrate").Value
         RT2 = t4.Fields("taxonfree").Value
         rss6 = t4.Fields("calculateon").Value
         LessPer = t4.Fields("LessPerOnAmt").Value
         If PC2 = 1 Then
            If RT2 = False Then
               T3 = Rate1 * Qty1
               RateAmt = Rate1 * Qty1
            Else
               T3 = Rate1 * (Qty1 + Free1)
               RateAmt = Rate1 * (Qty1 + Free1)
            End If
            ' A fixed discount in ddd overrides the percent discount. RsDis is then added on top
            ' of either one.
            If ddd > 0 Then
               code = ddd
            Else
               code = VB6.Format(RateAmt * Dis1 / 100, "#########0.00")
            End If
            If RsDis > 0 Then
               code = code + RsDis
            End If
         ElseIf PC2 = 2 Then
            If RT2 = False Then
               T3 = Mrp1 * Qty1
            Else
               T3 = Mrp1 * (Qty1 + Free1)
            End If
            code = 0

         ElseIf PC2 = 3 Then
            If RT2 = False Then
               ' This takes the tax back out of a tax-inclusive MRP. For example, MRP 112 at 12%
               ' for qty 1 gives 100/112*112 = 100.
               T3 = 100 / (100 + Val(t4.Fields("percent").Value)) * Mrp1 * Qty1
            Else
               T3 = 100 / (100 + Val(t4.Fields("percent").Value)) * Mrp1 * (Qty1 + Free1)
            End If
            code = 0
         End If
         If rss6 = 2 Then
            T3 = T3
         ElseIf rss6 = 3 And Chk_Adl = 1 Then
            T3 = T3 + rssDis
         ElseIf rss6 = 3 And Chk_Adl = 2 Then
            T3 = rssDis
         Else
            ' Adding f, the sum of the earlier row taxes, makes this row tax on tax. For example,
            ' base 100 with a first row at 5% gives a taxable 105 here.
            T3 = T3 + f
         End If

         If LessPer <> 0 Then
            ' For example, 200 with LessPerOnAmt 10 becomes 180.
            T3 = T3 - (T3 * LessPer / 100)
         End If

         'TITE ADDITION
         If PC2 = 1 Then
            If Addl <> 0 Then T3 = T3 + (Addl * Qty1)
         End If
         '/TITE ADDITION

         If rss > 0 Then code = code - (code * rss / 100)


         Pc1 = 0
         TaxAmt = 0
         ' When showkot is 2, the kitchen-order amount joins the base for every row.
         If Mytable328.Fields("showkot").Value = 2 Then
            Ts = T3 + KotAmt
            B2 = Ts
         Else
            Ts = T3
            B2 = Ts
         End If
         ' Zero-percent rows add no entry to the result.
         If Val(t4.Fields("percent").Value) <> 0 Then

            ''previous tax  1 
            If t4.Fields("taxsur").Value = 2 Then
               If rss6 = 2 Then
                  B2 = i
               ElseIf rss6 = 3 Then
                  B2 = rssDis
               Else
                  B2 = r
               End If

            End If
            'additional surcharge
            If t4.Fields("afterbefore").Value = 1 Then
               'previous tax1 only
               If t4.Fields("taxsur").Value = 3 Then
                  ' Taxsur 3 lowers the running amount and collects into J1, not f. TaxAmt stays
                  ' 0, so this entry reports tax 0.
                  Pc1 = (r - Pc1) + (((B2 - code)) * t4.Fields("percent").Value) / 100
                  J1 = J1 + (((B2 - code)) * t4.Fields("percent").Value) / 100
                  Ts = Ts - ((((B2 - code)) * t4.Fields("percent").Value) / 100)
               Else
                  r = (r - Pc1) + (((B2 - code)) * t4.Fields("percent").Value) / 100
                  f = f + (((B2 - code)) * t4.Fields("percent").Value) / 100
                  TaxAmt = (((B2 - code)) * t4.Fields("percent").Value) / 100
                  Ts = Ts + ((((B2 - code)) * t4.Fields("percent").Value) / 100)
               End If
               'last position
            ElseIf t4.Fields("taxsur").Value = 3 Then
               Pc1 = (r - Pc1) + (((B2 - code)) * t4.Fields("percent").Value) / 100
               J1 = J1 + (((B2 - code)) * t4.Fields("percent").Value) / 100
               Ts = Ts - ((((B2 - code)) * t4.Fields("percent").Value) / 100)
            Else
               ' Rows with afterbefore other than 1 are charged on B2 without taking off the
               ' discount in code.
               r = (r - Pc1) + (((B2) * t4.Fields("percent").Value) / 100)
               f = f + (((B2) * t4.Fields("percent").Value) / 100)
               TaxAmt = (((B2) * t4.Fields("percent").Value) / 100)
               Ts = Ts + ((((B2) * t4.Fields("percent").Value) / 100))
            End If
            ' i keeps the total after the first taxed row, for later taxsur 2 rows with
            ' calculateon 2.
            If i = 0 Then i = f
            If rss6 <> 3 Then rssDis = f
            If t4.Fields("taxsur").Value = 1 Then
               B2 = Ts
            ElseIf t4.Fields("taxsur").Value = 3 Then
               B2 = Ts
            End If
            ' TPer totals the tax posted to the acname account.
            If t4.Fields("account").Value = acname Then TPer = TPer + TaxAmt
            If AccountOne = "" Then
               ' Each entry is account;percent;taxable;tax, and entries are joined by "|PMS|".
               AccountOne = t4.Fields("account").Value & ";" & t4.Fields("percent").Value & ";" & T3 & ";" & TaxAmt
            Else
               AccountOne = AccountOne & "|PMS|" & t4.Fields("account").Value & ";" & t4.Fields("percent").Value & ";" & T3 & ";" & TaxAmt
            End If
         End If
         t4.MoveNext()
      End While
      t4.Close()
      Return AccountOne
   End Function
   Public Function CheckForSMS(ByRef SMSLocation As Object, ByRef P_Inv As Object, ByRef EntryOnly As Object)
      On Error Resume Next
      'False Pur / True Sale
      Return Nothing
      Dim p As Object
      Dim T2 As Object

      If EntryOnly = True Or Mid(WArea, 1, 2) = "\\" Then Return Nothing

      Dim SMS_ApRs As New ADODB.Recordset
      Dim SMS_AP As String = "select smsurl, smsfield from mailsms"
      SMS_ApRs.Open(SMS_AP, G_Con, 3, -1)
      Dim SMS_RecCnt = SMS_ApRs.RecordCount
      If SMS_RecCnt > 0 Then
         Dim Seq As Object = 0
         If Seq = 1 Then
            p = InStr(T2, SMSLocation)
            If p > 0 Then
            End If
         End If
      End If
      SMS_ApRs.Close()
      Return Nothing
   End Function

End Module
