Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility

Partial Module Module2

    ''' <summary>
    ''' Builds the private mark from the party prefix, invoice number and cases, where partydetail
    ''' flags P_mark, P_invno and P_cases (1 = include) choose the parts. With prefix "AB", invoice
    ''' 12 and 3 cases, all flags on gives "AB/12/3".
    ''' </summary>
    Function PvtMarkAutoCal(ByRef PartyCode As Object, ByRef PartyInvno As Object, ByRef PartyCases As Object) As Object
        On Error Resume Next
        Dim SysTable As Access.Dao.Recordset
        Dim MerkAuto1 As ADODB.Recordset
        Dim PvtMark, PvtInvno, PvtCases As Object
        Dim MyPvtmark As Object

        ' Seek works only while Mytable3 is a table-type recordset with the "party1" index, so the
        ' index is set before every lookup.
        Mytable3.Index = "party1"
        Mytable3.Seek("=", PartyCode)
        If Not Mytable3.NoMatch Then
            If Len(LTrim(RTrim((Mytable3.Fields("prefby").Value)))) > 0 Then MyPvtmark = RTrim((Mytable3.Fields("prefby").Value)) & "/"
        Else
            MyPvtmark = ""
        End If

        SysTable = Db.OpenRecordset("select partydetail.* from partydetail where pcode =" & LTrim(Str(PartyCode)), Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If SysTable.RecordCount > 0 Then
            Dim temp As Object
            PvtMark = SysTable.Fields("P_mark").Value
            PvtInvno = SysTable.Fields("P_invno").Value
            PvtCases = SysTable.Fields("P_cases").Value
            If PvtMark = 1 Then temp = MyPvtmark
            If PvtInvno = 1 Then temp = temp & PartyInvno
            If PvtCases = 1 Then
                temp = temp & "/" & PartyCases
            End If
            PvtMarkAutoCal = temp
        Else
            PvtMarkAutoCal = MyPvtmark & PartyInvno & "/" & PartyCases
        End If

    End Function

    Function SK_ResetgridtextMultiColWnd_ListGrid(ByRef Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Lbl As Label, ByRef P_Col As Object, ByRef P_Lbl2 As Label) As Object
        On Error Resume Next
        Dim I As Object
        Dim iListRep As Object
        Dim iListRepPost As Object
        Dim iListTxt As Object
        Dim mListRows As Object
        Dim rep As Object
        Dim MCol As Object
        Dim MRow As Object
        Dim iLen As Object
        Dim iList As Object
        Dim iListPost As Object
        Dim SRec As Object
        Dim j As Object
        Dim sPostNum As Object
        Dim ISTRING As Object
        Dim TRIMSTR As Object
        Dim REVSTR As Object

        If P_Lbl.Text <> "" Then

            mListRows = Tgt.Rows ' Get rows count From grid
            MCol = Tgt.Col
            ' ColData acts as a marker: 0 means this column is not yet sorted. After sorting, it
            ' is set to 10 and every other column is reset to 0, so typing again in the same
            ' column does not re-sort it.
            If Val(Tgt.ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

                If LTrim(RTrim(P_Lbl2.Text)) <> "" Then

                    If P_Col = Val(P_Lbl2.Text) Then
                        Tgt.Cols = Tgt.Cols + 1
                        For j = 1 To Tgt.Rows - 1
                            ' Keeps the trailing digits of the cell plus the appended "1". For
                            ' example, "X45" becomes 451, and text with no trailing digits becomes
                            ' 1.
                            TRIMSTR = Tgt.TextMatrix(j, P_Col) & "1"
                            REVSTR = Val(StrReverse(TRIMSTR))
                            Tgt.TextMatrix(j, Tgt.Cols - 1) = Val(StrReverse(REVSTR))
                        Next j
                        Tgt.Col = Tgt.Cols - 1
                        Tgt.Sort = 1 ' Sort data
                        Tgt.Refresh()
                        Tgt.Cols = Tgt.Cols - 1
                        Tgt.Col = P_Col
                    Else

                        If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                            ' Sort 1 is a generic ascending sort. Sort 5 is an ascending string
                            ' sort that ignores case.
                            Tgt.Sort = 1 ' Sort data
                            Tgt.Refresh()
                        Else
                            Tgt.Sort = 5 ' Sort data
                            Tgt.Refresh()
                        End If
                    End If

                Else
                    If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                        Tgt.Sort = 1 ' Sort data
                        Tgt.Refresh()
                    Else
                        Tgt.Sort = 5  ' Sort data
                        Tgt.Refresh()
                    End If
                End If

                For j = 0 To Tgt.Cols - 1

                    If j <> P_Col Then
                        Tgt.ColData(j) = 0
                    End If
                Next

                Tgt.ColData(P_Col) = 10

            Else

                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

            End If

            mListRows = Tgt.Rows ' Get rows count From grid
            MCol = Tgt.Col
            ' An empty Tag starts the search at row 0; otherwise the search continues from the
            ' current row.
            If P_Lbl.Tag = "" Then
                MRow = 0
            Else
                MRow = Tgt.Row
            End If
            For rep = MRow To mListRows - 1

                iLen = Len(Trim(P_Lbl.Text))
                iListRep = Tgt.TextMatrix(rep, MCol)
                iList = P_Lbl.Text
                iListPost = Left(iListRep, iLen)

                ' The first row whose cell starts with the typed text, ignoring case, is scrolled
                ' to the top and coloured green. If no row matches, the selection stays where it
                ' was.
                If UCase(iList) = UCase(iListPost) Then
                    Tgt.TopRow = rep
                    Tgt.Row = rep
                    Tgt.Col = MCol
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit Function
                End If
            Next rep
        Else
            ' Empty text returns the grid to row 0.
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

            If Val(Tgt.ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                Tgt.Refresh()
                Tgt.ColData(P_Col) = 10
            End If
            Tgt.TopRow = 0
            Tgt.Row = 0
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

        End If
    End Function

    Public Function RateReturn(ByRef PCombo As String, ByRef PBatch As String, ByRef PFlag As Short) As Object

        Dim locopcost As Object
        Dim BATCHSTOCK1 As Object
        Dim [cInt] As Object
        Dim PApartCode As Object

        On Error Resume Next
        PApartCode = PCombo
        If PApartCode = "" Then
            Exit Function
        End If

        ' Finds the last space, because the product number is the final word of the combo text.
        ' For "TAB 500 1234", the number is 1234. Without a space, the loop ends at 0 and the
        ' whole text is parsed.
        For [cInt] = Len(PApartCode) To 1 Step -1

            If Mid(PApartCode, [cInt], 1) = " " Then
                Exit For
            End If
        Next [cInt]
        locopcost = Val(Mid(PApartCode, [cInt] + 1, Len(PApartCode)))

        BATCHSTOCK1 = Db.OpenRecordset("select stock.* from stock where (pno1=" & LTrim(RTrim(Str(locopcost))) & " and batchno=" & "'" & Replace(LTrim(RTrim(PBatch)), "'", "''") & "'" & ")", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' If no stock row exists or the combo is empty, nothing is assigned and the function
        ' returns Nothing.
        If BATCHSTOCK1.RecordCount > 0 Then

            ' Flag 1 returns the trade rate and flag 2 the institution rate. Any other flag
            ' returns the sale rate.
            If PFlag = 1 Then

                RateReturn = BATCHSTOCK1.Fields("traderate").Value

            ElseIf PFlag = 2 Then

                RateReturn = BATCHSTOCK1.Fields("instrate").Value

            ElseIf PFlag = 3 Then

                RateReturn = BATCHSTOCK1.Fields("salerate").Value
            Else
                RateReturn = BATCHSTOCK1.Fields("salerate").Value

            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when a row with this name exists whose key differs from P_Intvalue, so a record
    ''' being edited does not count as its own duplicate.
    ''' </summary>
    Public Function SK_DuplicateRecord(ByRef P_Intfield As String, ByRef P_RName As String, ByRef P_Tbl As String, ByRef P_Intvalue As String, ByRef P_Rvalue As String) As Boolean
        On Error Resume Next
        Dim Sqlstr As Object
        Dim ADODB_Cn As Object
        Dim ADODB_Rs As Object
        Dim FieldValue As Object
        Dim RecCount As Object

        SK_DuplicateRecord = False
        ADODB_Cn = New ADODB.Connection
        ADODB_Cn.Open(ADOStrcnn)

        ADODB_Rs = New ADODB.Recordset

        ' A static cursor is used so that RecordCount gives a real count instead of -1.
        ADODB_Rs.Open("Select " & P_Intfield & " from " & P_Tbl & " Where " & P_RName & " = '" & Replace(P_Rvalue, "'", "''") & "'", ADODB_Cn, ADODB.CursorTypeEnum.adOpenStatic)

        RecCount = ADODB_Rs.RecordCount()

        If RecCount > 0 Then
            FieldValue = ADODB_Rs.Fields(0).Value
            If Val(FieldValue) <> Val(P_Intvalue) Then
                SK_DuplicateRecord = True

            End If
        End If

        ADODB_Rs.Close()
        ADODB_Cn.Close()
    End Function

    Function KeyValidateSale(ByRef BSeries As Object, ByRef invno As Object) As Short

        On Error Resume Next
        Dim C9 As Object
        Dim C10 As Object
        Dim C1 As Object
        Dim C2 As Object
        Dim C8 As String
        Dim j As Object
        Dim SeriesPos As Object

        ' Returns 1 when the series is absent. Otherwise, it returns how many characters after the
        ' series appear in C8; for series "SB" and invoice "SB12A", the result is 1.
        SeriesPos = InStr(invno, BSeries)
        If SeriesPos > 0 Then
            C9 = 0
            C1 = Mid(invno, 1, SeriesPos + (Len(BSeries) - SeriesPos))
            C2 = Mid(invno, SeriesPos + Len(BSeries))
            C8 = "!@#$%^&*()_+|-=\QqWwEeRrTtYyUuIiOoPp{[}]AaSsDdFfGgHhJjKkLl:;"
            For j = 1 To Len(C2)
                If InStr(C8, Mid(C2, j, 1)) > 0 Then
                    C9 = C9 + 1
                End If
            Next j
            KeyValidateSale = C9
        Else


            KeyValidateSale = 1

            Exit Function
        End If


    End Function
End Module
