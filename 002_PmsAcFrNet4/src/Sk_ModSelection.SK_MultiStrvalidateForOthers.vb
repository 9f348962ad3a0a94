Partial Module Sk_ModSelection
    Function SK_MultiStrvalidateForOthers(ByRef ValueToValidate As String, _
                                          ByRef P_Intfield As Object, _
                                          ByRef P_Strfield As Object, _
                                          ByRef P_Tbl As Object, _
                                          ByRef ConS As ADODB.Connection) As String
        On Error Resume Next
        Dim I As Object
        Dim RecCount As Object
        Dim Rs As ADODB.Recordset
        Dim Arr As Object
        Dim ArrRet As Object
        Dim ArrRet2 As Object
        Dim ArrStr As Object
        Dim Txt As Object
        If LTrim(RTrim(ValueToValidate)) = "" Then
            SK_MultiStrvalidateForOthers = ""
            Exit Function
        End If
        Rs = New ADODB.Recordset
        SK_MultiStrvalidateForOthers = False
        Arr = Split(ValueToValidate, ",", -1)

        'Getting the recordset:
        For I = LBound(Arr) To UBound(Arr)
            If ArrStr = "" Then
                ' Doubling single quotes keeps each description a valid SQL string literal.
                ArrStr = "'" & Replace(Arr(I), "'", "''") & "'"
            Else
                ArrStr = ArrStr & ",'" & Replace(Arr(I), "'", "''") & "'"
            End If
        Next
        ' A static cursor lets RecordCount report the real row count. Codes come back in recordset
        ' order, not input order, and a repeated description still matches its row only once.
        Rs.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_Strfield & " In (" & ArrStr & ")", ConS, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        RecCount = Rs.RecordCount
        If RecCount > 0 Then
            Do While Not Rs.EOF
                If ArrRet = "" Then
                    ArrRet = Rs.Fields(0).Value
                Else
                    ArrRet = ArrRet & "," & Rs.Fields(0).Value
                End If
                If ArrRet2 = "" Then
                    ArrRet2 = Rs.Fields(1).Value
                Else
                    ArrRet2 = ArrRet2 & "," & Rs.Fields(1).Value
                End If
                Rs.MoveNext()
            Loop
            ' Only the codes from the second selected column are returned.
            SK_MultiStrvalidateForOthers = ArrRet2
            Rs.Close()
        Else
            Rs.Close()
        End If
    End Function
    Function asSearchAnyWhere(ByRef Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, _
                              ByRef P_Lbl As System.Windows.Forms.Label) As Object
        On Error Resume Next
        Dim xCol, xI, xtext, xR
        Dim xFirstFnd As Short
        Dim xValeur As String
        xtext = P_Lbl.Text
        If xtext <> "" Then
            xCol = Tgt.Rows
            xI = Tgt.Col
            ' Starting at row 1 means the header row is never hidden.
            For xR = 1 To Tgt.Rows - 1
                xValeur = Tgt.TextMatrix(xR, xI)
                Tgt.CellBackColor = Color.White
                ' Binary comparison makes the search case-sensitive.
                If InStr(xValeur, xtext, CompareMethod.Binary) > 0 Then
                    ' Height 277 shows a matching row and height 0 hides the others.
                    Tgt.RowHeight(xR) = 277
                    If xFirstFnd = 0 Then
                        xFirstFnd = xR
                    End If
                Else
                    Tgt.RowHeight(xR) = 0
                End If
            Next xR
            If xFirstFnd > 0 Then
                ' CellBackColor acts on the current cell, so Row and Col are set first.
                Tgt.Row = xFirstFnd
                Tgt.Col = xI
                Tgt.CellBackColor = Color.White
                Tgt.TopRow = xFirstFnd
                Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
            End If
        Else
            ' An empty search text shows every row again.
            For xR = 1 To Tgt.Rows - 1
                Tgt.RowHeight(xR) = 277
                Tgt.CellBackColor = Color.White
            Next xR
            xI = Tgt.Col
            Tgt.Col = xI
            Tgt.Row = 1
            Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
        End If
    End Function
End Module
