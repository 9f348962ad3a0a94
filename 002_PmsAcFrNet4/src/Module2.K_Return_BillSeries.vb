Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access
Partial Module Module2
	Function K_Return_BillSeries(ByRef K_Pcode As Object) As String
		Dim mB_Seno As Integer
		Dim Mq1 As Dao.Recordset
		
		' Errors are skipped, so a failed query leaves mB_Seno at 0 and the result is "".
		On Error Resume Next
		
		Mq1 = Db.OpenRecordset("select b.seriesname " & " from partydetail as a inner join billseries as b on a.billseries=b.serialno " & " where a.pcode=" & Val(K_Pcode), 2)
		
		' On a dynaset just opened, RecordCount is above zero when any row exists, so this only
		' tests for a match, not the full count.
		mB_Seno = Mq1.RecordCount
		
		If mB_Seno > 0 Then
			K_Return_BillSeries = Mq1.Fields("seriesname").Value
			Exit Function
		End If
		K_Return_BillSeries = ""
		Exit Function
	End Function
	Function PrdBlockCheck(ByRef Pno1 As Object) As Boolean
		Dim BlockMsg As Object
		Dim Q4 As Object
		
		On Error Resume Next
		
		Dim asPNo1 As Object
		asPNo1 = Pno1
		
		' Seek needs the index set on this table recordset first; product1 matches on pno1.
		Mytable8.Index = "product1"
		Mytable8.Seek("=", asPNo1)
		' With no match the result stays False.
		If Mytable8.NoMatch = False Then
			If Mytable8.Fields("prdblock").Value = True Then
				BlockMsg = MsgBox("Billing of This Product is Blocked" & Chr(13) & "Un Block it ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)
				If BlockMsg = MsgBoxResult.Yes Then '"Yes Selected
					Q4 = ""
					Q4 = "update product set prdblock = false where pno1 =" & Val(asPNo1)
					Db.Execute(Q4)
					PrdBlockCheck = False
				Else
					Microsoft.VisualBasic.Compatibility.VB6.Support.GetActiveControl().Focus()
					PrdBlockCheck = True
				End If
			Else
				PrdBlockCheck = False
			End If
		End If
	End Function

    Public Function ProductShowPno1PNameFindTxt(ByRef target As Object, Optional ByRef _
            asCheckMRP As Boolean = False) _
        As Object
        Dim asPNo As Object
        Dim asCheckMRPVAl As Integer
        Dim aryTxt() As String
        On Error Resume Next

        asPNo = target.Text

        If asPNo = "" Then Exit Function

        ' These are cleared first, so a failed lookup leaves Tag "" and WhatsThisHelpID 0 while
        ' Text keeps what was typed.
        target.Tag = ""
        target.WhatsThisHelpID = 0
        ' Lookups run in order: index product3 on the typed text, then the pno code, then pno1 as
        ' a number.
        Mytable8.Index = "product3"
        Mytable8.Seek("=", asPNo)
        If Mytable8.NoMatch = False Then
            target.Tag = Mytable8.Fields("pno1").Value
            target.WhatsThisHelpID = Mytable8.Fields("pno1").Value
            target.Text = Mytable8.Fields("pname").Value
            Mytable8.Index = "product1"
            Exit Function
        End If
        Dim rs As Object
        ' The code is trimmed and single quotes are doubled so it stays one SQL literal: AB'C
        ' becomes 'AB''C'.
        rs = Db.OpenRecordset("select pno1,pname from product where pno='" & Replace(LTrim(RTrim(asPNo)), "'", "''") & "'", 2)

        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            target.Tag = rs.Fields("pno1").Value
            target.WhatsThisHelpID = rs.Fields("pno1").Value
            target.Text = rs.Fields("pname").Value
            Exit Function
        Else
            If asCheckMRP = True Then
                ' With asCheckMRP, "Soap 25" gives 25 from the second word; later words are
                ' ignored, and a single word is used as is.
                aryTxt = Split(asPNo, " ")
                If UBound(aryTxt) > 0 Then
                    asCheckMRPVAl = CInt(Val(aryTxt(1)))
                Else
                    asCheckMRPVAl = CInt(Val(aryTxt(0)))
                End If
            Else
                asCheckMRPVAl = CInt(Val(asPNo))
            End If

            Mytable8.Index = "product1"
            Mytable8.Seek("=", asCheckMRPVAl)
            If Mytable8.NoMatch = False Then
                target.Tag = asCheckMRPVAl
                target.WhatsThisHelpID = asCheckMRPVAl
                target.Text = Mytable8.Fields("pname").Value
            Else
            End If

        End If


    End Function


    Public Function PartyBillingOn(ByRef PartyCombo As Object) As Object
        Dim PcodeVal As Object
        Dim mqq As Object
        On Error Resume Next

        PcodeVal = 0
        PcodeVal = DateFormatDllClass1_definst.Cutting(PartyCombo)
        mqq = Nothing
        ' Str puts a leading space before positive numbers (Str(42) is " 42"), which LTrim
        ' removes.
        mqq = Db.OpenRecordset("select party.billingon from party where pcode=" & LTrim(RTrim(Str(PcodeVal))), 2)
        Return mqq.billingOn

    End Function
End Module
