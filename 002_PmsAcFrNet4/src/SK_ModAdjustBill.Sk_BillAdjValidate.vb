Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility

Partial Module SK_ModAdjustBill
    ''' <summary>
    ''' Returns True when the summed adjustment amount for document P_Sno is above zero. P_Type 0
    ''' sums rows made from it (Fromno); any other value sums rows made against it (Tono). Only
    ''' P_Type 1 writes the total to P_AdjAmount.
    ''' </summary>
    Public Function Sk_BillAdjValidate(ByRef P_Sno As Object, ByRef P_AdType As ADJ_TYPE, Optional ByRef P_Type As Integer = 0, Optional ByRef P_AdjAmount As Object = Nothing) As Boolean
        ' Errors are not raised to the caller; a failing step is skipped and execution resumes at
        ' the next line. The result stays False unless a later line sets it.
        On Error Resume Next
        Dim NfValue As Object
        Dim Rssent As New ADODB.Recordset
        Dim S As Object
        ' Doubling single quotes stops a quote in the number from ending the SQL string literal.
        Dim SnoText As String = Replace(CStr(P_Sno), "'", "''")
        Sk_BillAdjValidate = False
        If P_Type = 0 Then
            If P_AdType = ADJ_TYPE.ADJ_SALE Then
                ' AND binds tighter than OR, so each side of the OR repeats the Fromno test;
                ' dropping it from either side would pull in rows from other documents.
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (1,11) Or Fromno = '" & SnoText & "' And Type = (1) And Totype = 'OpeningCR'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (31,32) Or Fromno = '" & SnoText & "' And Type = (31) And Totype = 'OpeningCR'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (6,7) Or Fromno = '" & SnoText & "' And Type = (6) And Totype = 'OpeningDR'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (8,9) Or Fromno = '" & SnoText & "' And Type = (8) And Totype = 'OpeningDR'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (3)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
                Dim ToStr As String = "'Opening','Purchase','TransferIn'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (11)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (15)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
                Dim ToStr As String = "'Opening','Purchase','TransferIn'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (4)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (20)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
                Dim ToStr As String = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (21)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (20)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
                Dim ToStr As String = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (21)"
            End If
        Else
            ' Any P_Type other than 0 takes this branch.
            If P_AdType = ADJ_TYPE.ADJ_SALE Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType = 'Distribution'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType = 'TransferOut'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType = 'Purchase'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType = 'TransferIn'"
            ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And Type In (1,31)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And Type In (6,8)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And Type In (11,32)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And Type In (7,9)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
                Dim ToStr As String = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (21)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (20)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
                Dim ToStr As String = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (21)"
            ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
                Dim ToStr As String = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                S = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SnoText & "' And ToType In (" & ToStr & ") And Type = (20)"
            End If
        End If

        ' In ADO, 3 is a static cursor and -1 leaves the lock type unspecified.
        Rssent.Open(S, G_Con, 3, -1)
        ' Only a non-empty sum is used. Anything else counts as zero, so a document with no
        ' matching rows reads as not adjusted.
        If Not IsDBNull(Rssent.Fields("NF").Value) AndAlso Rssent.Fields("NF").Value <> "" Then
            NfValue = Rssent.Fields("NF").Value
        Else
            NfValue = 0
        End If
        ' Only a positive total counts, so a zero or net negative sum returns False.
        If NfValue > 0 Then
            Sk_BillAdjValidate = True
        Else
            Sk_BillAdjValidate = False
        End If
        Rssent.Close()
        If P_Type = 1 Then
            ' The format has no thousands separator and keeps two decimals; for example, 1234.5
            ' becomes "1234.50" and 0.5 becomes "0.50".
            P_AdjAmount = VB6.Format(Val(NfValue), "########0.00")
        End If
    End Function
End Module
