Imports ADODB
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Partial Module Module2
    Function ConvertToPcs(ByRef a1 As Integer, ByRef a2 As Short) '     A1 is product code and A2 is Qty in Case
        On Error Resume Next
        Mytable8.Index = "product1"
        Mytable8.Seek("=", a1)
        ' With no matching product, the result stays Nothing.
        If Not Mytable8.NoMatch Then
            ' A case size of 0 means no pieces-per-case value, so the quantity is returned
            ' unchanged. For example, 3 cases of 12 give 36.
            If Mytable8.Fields("noofcase").Value <> 0 Then
                ConvertToPcs = a2 * Mytable8.Fields("noofcase").Value
            Else
                ConvertToPcs = a2
            End If
        End If
    End Function
    Function SK_ResetgridtextProdSelWnd(ByRef Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Col As Object, ByRef P_Lbl2 As System.Windows.Forms.Label)
        On Error Resume Next
        Dim I, TotRows, TotCols, SearchLen, SrchCol, Tmp As Object
        Dim Srch, ColSearch, ColD, SrchStr, MySearch As Object
        Dim S2, K, CompareS1, CompareS2 As Object
        Srch = P_Lbl.Text

        If Srch <> "" Then

            TotRows = Tgt.Rows : SrchCol = Tgt.Col

            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0 : Tgt.Refresh()
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

                ' The current cell decides the sort type: a numeric value gets one Sort setting,
                ' any other value gets another.
                If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                    Tgt.Sort = 1 : Tgt.Refresh()
                Else
                    Tgt.Sort = 5 : Tgt.Refresh()
                End If

                For I = 0 To Tgt.Cols - 1
                    ' Clearing the other columns' marks makes them re-sort when the user picks
                    ' them next.
                    If I <> P_Col And I < 13 Then Tgt.set_ColData(I, 0)
                Next I

                'Storing First Words in Screen in P_Lbl2.Text
                Dim Firstword, PreFirstWord, FirstIndex, Indexes As Object


                ' Builds a first-letter index over the sorted rows. For example, rows Apple,
                ' Avocado, Banana give Text "A[::]B" and Tag "1[::]3", the row where each letter
                ' starts.
                For I = 1 To Tgt.Rows - 1
                    Firstword = Left(Tgt.get_TextMatrix(I, SrchCol), 1)
                    If Firstword <> PreFirstWord Then
                        If FirstIndex = "" Then FirstIndex = Firstword Else FirstIndex = FirstIndex & "[::]" & Firstword
                        If Indexes = "" Then Indexes = I Else Indexes = Indexes & "[::]" & I
                    End If
                    PreFirstWord = Left(Tgt.get_TextMatrix(I, SrchCol), 1)
                Next I
                P_Lbl2.Text = FirstIndex
                P_Lbl2.Tag = Indexes
                ' A ColData of 10 marks this column as already sorted, so the next keystroke skips
                ' the re-sort and the index rebuild. Columns from 13 up are never marked.
                If P_Col < 13 Then Tgt.set_ColData(P_Col, 10)
            Else
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            End If
            TotRows = Tgt.Rows : SrchCol = Tgt.Col

            Dim MatchFoundAt As Object
            ' An empty P_Lbl.Tag starts the scan at the row where the typed first letter begins.
            ' Otherwise it resumes from the current row, and that row is itself tested again.
            If P_Lbl.Tag = "" Then
                If LTrim(RTrim(P_Lbl2.Text)) <> "" Then
                    Dim TestingArray, TestingIndexes As Object
                    TestingArray = Split(P_Lbl2.Text, "[::]")
                    TestingIndexes = Split(P_Lbl2.Tag, "[::]")
                    For I = LBound(TestingArray) To UBound(TestingArray)
                        Dim O1, O2
                        O1 = Left((Srch), 1)
                        O2 = TestingArray(I)
                        If UCase(O1) = UCase(O2) Then MatchFoundAt = TestingIndexes(I) : Exit For
                    Next I
                Else
                    MatchFoundAt = 1
                End If
                ' Val of an empty or unmatched start is 0. Row 0 is the fixed header, so the scan
                ' falls back to row 1.
                If Val(MatchFoundAt) = 0 Then MatchFoundAt = 1
            Else
                MatchFoundAt = Tgt.Row
            End If
            For I = MatchFoundAt To TotRows - 1
                SearchLen = Len(Trim(Srch))
                S2 = Tgt.get_TextMatrix(I, SrchCol)
                CompareS1 = Trim(Srch)
                CompareS2 = Left(S2, SearchLen)
                ' The match is a case-insensitive prefix match. The first hit scrolls to that row,
                ' selects it and highlights it, then leaves.
                If UCase(CompareS1) = UCase(CompareS2) Then
                    Tgt.TopRow = I
                    Tgt.Row = I
                    Tgt.Col = SrchCol
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit Function
                End If

            Next I
        Else
            ' With an empty search the column is still sorted once, and the view returns to the
            ' first data row.
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0 : Tgt.Refresh()
                Tgt.Sort = 1 : Tgt.Refresh()
                Tgt.set_ColData(P_Col, 10)
                P_Lbl2.Text = ""
                P_Lbl2.Tag = ""
            End If
            Tgt.TopRow = 1
            Tgt.Row = 1
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        End If
    End Function

    Function SK_SaveInvMaxNo(ByRef P_Type As String, ByRef P_Series As String, ByRef P_Sno As Object, ByRef P_Cnn As ADODB.Connection) As Boolean
        On Error GoTo errHand
        Dim Rst As DAO.Recordset
        Dim BT As Object
        Dim NewValue1, NewValue2, MaxLetterLen As Object, MaxNoLen As Object
        Dim SeriesL, OldValueStr1, Oldvaluestr2, OldValue1, OldValue2 As Object
        Dim SrchStr, FndStr, ExtLen, OldExtLen As Object
        Dim Msg, Cmd, Ctr

        SK_SaveInvMaxNo = False
        If P_Series <> "" Then
            ' Doubling single quotes keeps the type and series inside their SQL string literals.
            Rst = Db.OpenRecordset("Select * From Invmaxno Where Itype = '" & Replace(P_Type, "'", "''") & "' And SeriesN = '" & Replace(P_Series, "'", "''") & "'", 2, 512)
        Else
            Rst = Db.OpenRecordset("Select * From Invmaxno Where Itype = '" & Replace(P_Type, "'", "''") & "'", 2, 512)
        End If
        With Rst
            BT = .RecordCount
            ' When no row exists yet for this type and series, the first number seen is stored as
            ' the maximum.
            If BT = 0 Then
                .AddNew()
                If LTrim(RTrim(P_Type)) <> "" Then .Fields("Itype").Value = P_Type
                If LTrim(RTrim(P_Series)) <> "" Then .Fields("SeriesN").Value = P_Series
                If LTrim(RTrim(P_Sno)) <> "" Then .Fields("Sno").Value = LTrim(RTrim(P_Sno))
                .Update()
                SK_SaveInvMaxNo = True
            Else
                OldValueStr1 = Rst.Fields("SeriesN").Value
                Oldvaluestr2 = Rst.Fields("Sno").Value
                SeriesL = Len(Trim(P_Series))
                MaxLetterLen = Len(LTrim(RTrim(P_Sno)))
                ' Only the part after the series prefix is compared, as a number. For example,
                ' series "A", new "A105" and stored "A98" compare 105 with 98, so the row is
                ' updated.
                NewValue1 = Right(LTrim(RTrim(P_Sno)), MaxLetterLen - SeriesL)
                OldExtLen = Len(Trim(Oldvaluestr2))
                OldValue1 = Right(Oldvaluestr2, OldExtLen - SeriesL)

                ' The stored number only ever rises. A lower or equal number leaves the row alone
                ' and returns False.
                If Val(NewValue1) > Val(OldValue1) Then
                    .Edit()
                    If LTrim(RTrim(P_Type)) <> "" Then .Fields("Itype").Value = P_Type
                    If LTrim(RTrim(P_Series)) <> "" Then .Fields("SeriesN").Value = P_Series
                    If LTrim(RTrim(P_Sno)) <> "" Then .Fields("Sno").Value = LTrim(RTrim(P_Sno))
                    .Update()
                    SK_SaveInvMaxNo = True
                End If
            End If
            .Close()
        End With
        Exit Function
errHand:
        MsgBox(Err.Number & ",  " & Err.Description)
        ' After the message is closed, the function returns without retrying.
        Exit Function
    End Function
    Function SK_SaveInvMaxNoForSale(ByRef P_Type As String, ByRef P_Series As String, ByRef P_Sno As Object, ByRef P_Cnn As ADODB.Connection, ByRef invDate As Object) As Boolean
        ' Any error is skipped, so a failure returns False or leaves the row partly set.
        On Error Resume Next
        Dim Rst As DAO.Recordset
        Dim BT As Object
        Dim NewValue1, NewValue2, MaxLetterLen As Object, MaxNoLen As Object
        Dim SeriesL, OldValueStr1, Oldvaluestr2, OldValue1, OldValue2 As Object
        Dim SrchStr, FndStr, ExtLen, OldExtLen As Object
        Dim Msg, Cmd, Ctr
        Dim onlySnoNum As String
        SK_SaveInvMaxNoForSale = False
        If P_Series <> "" Then
            Rst = Db.OpenRecordset("Select * From Invmaxno Where Itype = '" & Replace(P_Type, "'", "''") & "' And SeriesN = '" & Replace(P_Series, "'", "''") & "'", 2, 512)
            ' Assumes P_Sno begins with the series. For example, series "S" and "S0042" give
            ' "0042".
            onlySnoNum = Mid(P_Sno, Len(P_Series) + 1)
        Else
            Rst = Db.OpenRecordset("Select * From Invmaxno Where Itype = '" & Replace(P_Type, "'", "''") & "'", 2, 512)
            onlySnoNum = P_Sno
        End If
        With Rst
            BT = .RecordCount
            If BT = 0 Then
                .AddNew()
                If LTrim(RTrim(P_Type)) <> "" Then .Fields("Itype").Value = P_Type
                If LTrim(RTrim(P_Series)) <> "" Then .Fields("SeriesN").Value = P_Series
                ' For sales, Sno is stored without the series prefix. SK_SaveInvMaxNo stores the
                ' whole string.
                If LTrim(RTrim(P_Sno)) <> "" Then .Fields("Sno").Value = LTrim(RTrim(onlySnoNum))
                .Fields("maxinvdate").Value = CDate(invDate)
                .Update()
                SK_SaveInvMaxNoForSale = True
            ElseIf .Fields("SNO").Value < Val(onlySnoNum) Then

                OldValueStr1 = Rst.Fields("SeriesN").Value
                Oldvaluestr2 = Rst.Fields("Sno").Value
                SeriesL = Len(Trim(P_Series))
                MaxLetterLen = Len(LTrim(RTrim(P_Sno)))
                NewValue1 = Right(LTrim(RTrim(P_Sno)), MaxLetterLen - SeriesL)
                OldExtLen = Len(Trim(Oldvaluestr2))
                OldValue1 = Right(Oldvaluestr2, OldExtLen - SeriesL)

                ' P_Sno is ByRef, so the caller gets the number back with every occurrence of the
                ' series removed.
                P_Sno = Trim(Replace(P_Sno, P_Series, ""))

                If Val(NewValue1) > Val(OldValue1) Then
                    .Edit()
                    If LTrim(RTrim(P_Type)) <> "" Then .Fields("Itype").Value = P_Type
                    If LTrim(RTrim(P_Series)) <> "" Then .Fields("SeriesN").Value = P_Series
                    If LTrim(RTrim(P_Sno)) <> "" Then .Fields("Sno").Value = LTrim(RTrim(onlySnoNum))
                    ' A missing date is filled in. An existing date is only moved later, never
                    ' earlier.
                    If IsDBNull(.Fields("maxinvdate").Value) Then
                        .Fields("maxinvdate").Value = CDate(invDate)
                    ElseIf .Fields("maxinvdate").Value < CDate(invDate) Then
                        .Fields("maxinvdate").Value = CDate(invDate)
                    End If

                    .Update()
                    SK_SaveInvMaxNoForSale = True
                End If
            End If
            .Close()
        End With
    End Function

End Module
