Imports ADODB
Imports ADODB.LockTypeEnum
Imports ADODB.CursorTypeEnum
Imports AxMSHierarchicalFlexGridLib
Imports MSHierarchicalFlexGridLib
Imports Microsoft.VisualBasic.Compatibility

Partial Module Sk_ModSelection

    Public Function SK_ResetMlisttext(ByRef Tgt As AxMSHFlexGrid, ByRef tx As String)
        On Error Resume Next
        Dim tlen As Short, tx1 As String, tx2 As String, tt As String, CC As Short, Rx As Short, CX As Short

        If LTrim(RTrim(tx)) <> "" Then
            ' &H80000005 restores the system window background on the old cell. &HFF00 (green)
            ' marks the match.
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            Tgt.Sort = 1
            Tgt.Refresh()
            Rx = Tgt.Rows
            CX = Tgt.Col
            For CC = 0 To Rx - 1
                tlen = Len(Trim(tx))
                tx1 = Tgt.get_TextMatrix(CC, CX)
                tx2 = Trim(tx)
                tt = Left(tx1, tlen)
                If UCase(tx2) = UCase(tt) Then
                    Tgt.TopRow = CC
                    Tgt.Row = CC
                    Tgt.Col = CX
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit For
                End If
            Next
        Else
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            Tgt.Sort = 0
            Tgt.Refresh()
            Tgt.Sort = 1
            Tgt.Refresh()
            Tgt.TopRow = 1
            Tgt.Row = 1
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        End If
    End Function

    Public Function SK_ResetgridtextMultiColWnd(ByRef Tgt As AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Col As Object, ByRef P_Lbl2 As System.Windows.Forms.Label)
        On Error Resume Next
        Dim tlen, TX1, tx2, tt, CC, Rx, CX, TX7, Rb, rd, rSE, rG, tx

        tx = P_Lbl.Text
        If tx <> "" Then
            Rx = Tgt.Rows
            CX = Tgt.Col
            ' ColData 10 marks the column the grid is already sorted by. Later keystrokes on the
            ' same column skip the re-sort and only search.
            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                'Name of the batch this allow to search according to the name instead of batch no.
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                'MOD 1

                If LTrim(RTrim(P_Lbl2.Text)) <> "" Then
                    If P_Col = Val(P_Lbl2.Text) Then
                        ' A scratch column holds the numeric key for the batch column, so the grid
                        ' can sort on it and then drop it.
                        Tgt.Cols = Tgt.Cols + 1
                        For rd = 1 To Tgt.Rows - 1
                            ' Append "1" so trailing zeros survive the double reversal: "B100"
                            ' becomes "B1001", reversed "1001B", Val 1001, reversed back 1001.
                            ' Without it "B100" would give 1. The value is always the trailing
                            ' number times ten plus one, so ordering by it keeps the numeric order
                            ' of the trailing digits. Text with no trailing digits gives 1.
                            TX7 = Tgt.get_TextMatrix(rd, P_Col) & "1"
                            Rb = Val(StrReverse(TX7))
                            Tgt.set_TextMatrix(rd, Tgt.Cols - 1, Val(StrReverse(Rb)))
                        Next
                        ' Sort keys on the current column, so the scratch column must be current
                        ' when Sort is set. Tag 0 gives generic ascending, anything else generic
                        ' descending.
                        Tgt.Col = Tgt.Cols - 1
                        If Val(P_Lbl2.Tag) = 0 Then
                            Tgt.Sort = 1
                        Else
                            Tgt.Sort = 2
                        End If
                        ' Dropping the last column removes the scratch key after the rows have
                        ' been reordered.
                        Tgt.Cols = Tgt.Cols - 1
                        Tgt.Col = P_Col
                    Else
                        ' The current cell decides the sort. Numeric text gets generic ascending,
                        ' anything else case-insensitive string ascending (5).
                        If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                            Tgt.Sort = 1
                            Tgt.Refresh()
                        Else
                            Tgt.Sort = 5
                            Tgt.Refresh()
                        End If
                    End If
                Else
                    If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                        Tgt.Sort = 1
                        Tgt.Refresh()
                    Else
                        Tgt.Sort = 5
                        Tgt.Refresh()
                    End If
                End If
                ' Only the searched column keeps the sorted mark, so switching columns sorts
                ' again.
                For rd = 0 To Tgt.Cols - 1
                    If rd <> P_Col Then
                        Tgt.set_ColData(rd, 0)
                    End If
                Next
                Tgt.set_ColData(P_Col, 10)
            Else
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            End If
            Rx = Tgt.Rows
            CX = Tgt.Col
            ' An empty Tag restarts the search at row 1, below the header row. Otherwise it
            ' continues from the current row, so repeated searches step forward.
            If P_Lbl.Tag = "" Then
                rG = 1
            Else
                rG = Tgt.Row
            End If
            ' The match is a case-insensitive prefix test on the first Len(Trim(tx)) characters,
            ' and only the first hit is selected.
            For CC = rG To Rx - 1
                tlen = Len(Trim(tx))
                TX1 = Tgt.get_TextMatrix(CC, CX)
                tx2 = Trim(tx)
                tt = Left(TX1, tlen)
                If UCase(tx2) = UCase(tt) Then
                    Tgt.TopRow = CC
                    Tgt.Row = CC
                    Tgt.Col = CX
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit For
                End If
            Next
        Else
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                Tgt.Sort = 1
                Tgt.Refresh()
                Tgt.set_ColData(P_Col, 10)
            End If
            Tgt.TopRow = 1
            Tgt.Row = 1
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        End If
    End Function

    Public Function SK_ResetgridtextMultiColWnd_ListGrid(ByRef Tgt As AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Col As Object, ByRef P_Lbl2 As System.Windows.Forms.Label)
        On Error Resume Next
        Dim tlen, TX1, tx2, tt, CC, Rx, CX, TX7, Rb, rd, rSE, rG, tx

        tx = P_Lbl.Text
        If tx <> "" Then
            Rx = Tgt.Rows
            CX = Tgt.Col
            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                'Name of the batch this allow to search according to the name instead of batch no.
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                'MOD 1

                If LTrim(RTrim(P_Lbl2.Text)) <> "" Then
                    If P_Col = Val(P_Lbl2.Text) Then
                        Tgt.Cols = Tgt.Cols + 1
                        For rd = 1 To Tgt.Rows - 1
                            TX7 = Tgt.get_TextMatrix(rd, P_Col) & "1"
                            Rb = Val(StrReverse(TX7))
                            Tgt.set_TextMatrix(rd, Tgt.Cols - 1, Val(StrReverse(Rb)))
                        Next
                        Tgt.Col = Tgt.Cols - 1
                        Tgt.Cols = Tgt.Cols - 1
                        Tgt.Col = P_Col
                    Else
                        If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
                        Else
                            Tgt.Sort = 5
                            Tgt.Refresh()
                        End If
                    End If
                End If
                For rd = 0 To Tgt.Cols - 1
                    If rd <> P_Col Then
                        Tgt.set_ColData(rd, 0)
                    End If
                Next
                Tgt.set_ColData(P_Col, 10)
            Else
                Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            End If
            Rx = Tgt.Rows
            CX = Tgt.Col
            If P_Lbl.Tag = "" Then
                ' This grid searches from row 0, so row 0 is treated as data here.
                rG = 0
            Else
                rG = Tgt.Row
            End If
            For CC = rG To Rx - 1
                tlen = Len(Trim(tx))
                TX1 = Tgt.get_TextMatrix(CC, CX)
                tx2 = Trim(tx)
                tt = Left(TX1, tlen)
                If UCase(tx2) = UCase(tt) Then
                    Tgt.TopRow = CC
                    Tgt.Row = CC
                    Tgt.Col = CX
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit For
                End If
            Next
        Else
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If Val(Tgt.get_ColData(P_Col)) = 0 Then
                Tgt.Sort = 0
                Tgt.Refresh()
                Tgt.Refresh()
                Tgt.set_ColData(P_Col, 10)
            End If
            Tgt.TopRow = 0
            Tgt.Row = 0
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        End If
    End Function

    Public Function Sk_ProdStockCurQtyForSelWndUnv2(ByRef P_Frm As Object, ByRef P_No As Object, ByRef P_Pk1 As Object, ByRef P_Pk2 As Object, ByRef P_Lbl1 As System.Windows.Forms.Label, ByRef P_Lbl2 As System.Windows.Forms.Label, ByRef P_Qtype As Integer)
        On Error Resume Next
        Dim TT, XQA, XQB, PKK, QTX, QTY As Object, rsE As Recordset
        Dim FF, GG, hh
        Dim frm
        frm = P_Frm
        rsE = New Recordset
        ' A positive P_Qtype reads pack and loose-unit totals. Otherwise a single quantity total
        ' is read.
        If P_Qtype > 0 Then ' In AutoBatchMgr  Months/Year
            rsE.Open("Select Sum(Stock.QuantityStrip) As QtyS,Sum(Stock.QuantityTAb) As QtyT From Stock" & " Where Stock.Pno1 = (" & Val(P_No) & ")", G_Con, adOpenStatic)
            If rsE.Fields("QtyS").Value <> "" Then
                GG = VB6.Format(rsE.Fields("QtyS").Value, "########0")
            Else
                GG = "0"
            End If
            If rsE.Fields("QtyT").Value <> "" Then
                FF = VB6.Format(rsE.Fields("QtyT").Value, "########0")
            Else
                FF = "0"
            End If
            rsE.Close()
            ' PKK is the number of loose units per pack. Loose units are folded into whole packs
            ' only when at least one pack's worth exists and PKK is positive. Example: strips 3,
            ' tabs 25, packs 2 x 10 gives PKK 20, so 4 packs and 5 loose, shown as "Cur Qty: 4-5".
            PKK = Val(P_Pk1) * Val(P_Pk2)
            If Val(FF) >= Val(PKK) Then
                If Val(PKK) > 0 Then
                    hh = Val(FF) / Val(PKK)
                    hh = Fix(Val(hh))
                    GG = Val(GG) + Val(hh)
                    FF = Val(FF) Mod Val(PKK)
                    FF = Fix(Val(FF))
                End If
            End If
            ' Negative totals are shown in braces rather than with a minus sign.
            GG = VB6.Format(Val(GG), "########0;{########0}")
            FF = VB6.Format(Val(FF), "########0;{########0}")
            ' The loose part is shown only when it is above zero.
            If Val(FF) > 0 Then
                P_Lbl1.Text = "Cur Qty: " & GG & "-" & FF
            Else
                P_Lbl1.Text = "Cur Qty: " & GG
            End If
            P_Lbl2.Text = "No. of Batch In Stock: " & Val(TT)
        Else
            rsE.Open("Select Sum(Stock.Quantity) As Qty From Stock" & " Where Stock.Pno1 = (" & Val(P_No) & ")", G_Con, adOpenStatic)
            If rsE.Fields("Qty").Value <> "" Then
                ' Whole quantities are shown without decimals, fractional ones with one or two.
                If rsE.Fields("Qty").Value = Fix(rsE.Fields("Qty").Value) Then
                    XQA = VB6.Format(rsE.Fields("Qty").Value, "########0")
                Else
                    XQA = VB6.Format(rsE.Fields("Qty").Value, "########0.0#")
                End If
            Else
                XQA = "0.00"
            End If
            rsE.Close()
            P_Lbl1.Text = "Cur Qty: " & XQA
            P_Lbl2.Text = "No. of Batch In Stock: " & Val(TT)
        End If
        frm = Nothing
    End Function

End Module
