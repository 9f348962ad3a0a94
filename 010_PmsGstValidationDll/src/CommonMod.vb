Imports System.Text.RegularExpressions

Public Module CommonMod
    Public Function VerifyGSTNo(ByVal GSTIN As String) As Boolean
        If String.IsNullOrEmpty(GSTIN) Then
            Return False
        End If
        If GSTIN.Count <> 15 Then
            Return False
        End If
        ' Each pattern spans exactly 15 characters, so with the length already fixed an unanchored
        ' match covers the whole number.
        Dim validGstinPatterns As String() = {"[0-9]{2}[a-zA-Z]{5}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[Zz1-9A-Ja-j]{1}[0-9a-zA-Z]{1}", "[0-9]{4}[A-Z]{3}[0-9]{5}[UO]{1}[N][A-Z0-9]{1}", "[0-9]{4}[a-zA-Z]{3}[0-9]{5}[N][R][0-9a-zA-Z]{1}", "[9][9][0-9]{2}[a-zA-Z]{3}[0-9]{5}[O][S][0-9a-zA-Z]{1}", "[0-9]{2}[a-zA-Z]{4}[a-zA-Z0-9]{1}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[D]{1}[0-9a-zA-Z]{1}", "[0-9]{2}[a-zA-Z]{5}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[C]{1}[0-9a-zA-Z]{1}", "[0-9]{12}[A][R][0-9a-zA-Z]{1}", "[0-9]{12}[R][F][0-9a-zA-Z]{1}", "[0-9]{12}[E][S][0-9a-zA-Z]{1}"}
        Dim isValid As Boolean
        For Each pattern As String In validGstinPatterns
            isValid = Regex.IsMatch(GSTIN, pattern)
            If isValid Then
                ' Only the first matching pattern counts; its last character, upper-cased, must
                ' equal the checksum of the first 14.
                isValid = Char.ToUpper(GSTIN(GSTIN.Length - 1)).Equals(GenerateCheckSum(GSTIN.Substring(0, GSTIN.Length - 1)))
                Exit For
            End If
        Next
        Return isValid
    End Function
    ''' <summary>
    ''' Walking right to left, code points 0-35 get weights 2,1,2...; each product is folded to
    ''' quotient plus remainder by 36.
    ''' </summary>
    Public Function GenerateCheckSum(ByVal GSTIN As String) As Char
        Dim factor As Integer = 2
        Dim sum As Integer = 0
        Dim checkCodePoint As Integer = 0
        Dim cpChars As Char()
        Dim inputChars As Char()
        If String.IsNullOrEmpty(GSTIN) Then
            Throw New Exception("GSTIN supplied for checkdigit calculation is null")
        End If
        cpChars = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray()
        inputChars = GSTIN.ToUpper().ToCharArray()
        Dim mod1 As Integer = cpChars.Length
        For i As Integer = inputChars.Length - 1 To 0 Step -1
            Dim codePoint As Integer = -1
            For j As Integer = 0 To cpChars.Length - 1
                If cpChars(j) = inputChars(i) Then
                    codePoint = j
                    Exit For
                End If
            Next
            Dim digit As Integer = factor * codePoint
            factor = If((factor = 2), 1, 2)
            digit = (digit \ mod1) + (digit Mod mod1)
            sum += digit
        Next
        ' E.g. sum 100: 100 Mod 36 = 28, 36 - 28 = 8, giving '8'.
        checkCodePoint = (mod1 - (sum Mod mod1)) Mod mod1
        Return cpChars(checkCodePoint)
    End Function
End Module
