Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module Sk_ModDeleRec
    ''' <summary>
    ''' Copies one record into DeleRec before it is deleted: the main row, the rows of each detail
    ''' table sharing its number, and the rows of each sub table matching the number plus optional
    ''' extra filters. Comma-separated list arguments are paired by position.
    ''' </summary>
    Function SK_SendToRecycle(ByRef P_No As Object, ByRef P_NoFld As Object, ByRef P_NOFLdType As Object, ByRef P_Tbl As Object, ByRef P_Type As Object, Optional ByRef P_OTbl As String = "", Optional ByRef P_OTblNoFld As String = "", Optional ByRef P_StockProdFld As String = "", Optional ByRef P_StockBatchFld As String = "", Optional ByRef P_StockQtyFld As String = "", Optional ByRef P_StockQtyCal As String = "", Optional ByRef P_STbl As String = "", Optional ByRef P_STblNoFld As String = "", Optional ByRef P_STblExtStrFLd As String = "", Optional ByRef P_STblExtNumFLd As String = "", Optional ByRef P_STblExtStrFLdValue As String = "", Optional ByRef P_STblExtNumFLdValue As String = "") As Object
        ' Errors do not stop this routine; a failing statement is skipped and the next one runs.
        On Error Resume Next
        Dim Rs_Temp As New ADODB.Recordset
        Dim SEnoS As Object
        Dim SEnoA As Object
        Dim Srow As Object
        Dim Scount As Object
        Dim I As Object
        Dim J As Object
        Dim SEnoR As Object
        Dim MV As Object
        Dim DRow As Object
        Dim DT As Object
        Dim DF As Object
        Dim DV As Object
        Dim DV1 As Object
        Dim SDFLd As Object
        Dim SDType As Object
        Dim SDFLdV As Object
        Dim SSFLdV As Object
        Dim SSFLdVal As Object
        Dim SWhere As Object
        Dim K As Object
        Dim LoginO_Batch As Object
        Dim SBatchrc As Object
        Dim SQtyrc As Object
        Dim MFldTo() As String
        Dim MfVToS() As String
        Dim DFldTo() As String
        Dim SSflNum() As String
        Dim SSvalStr() As String
        Dim SSvalNum() As String

        SEnoS = ""
        SEnoA = ""
        DF = ""
        DV = ""
        If P_Tbl <> "" Then
            ' Type 0 compares the number as quoted text with quotes doubled. Any other type
            ' compares it as a number through Val, where non-numeric text becomes 0.
            If P_NOFLdType = 0 Then
                Rs_Temp.Open("Select * From " & P_Tbl & " Where " & P_NoFld & " = '" & Replace("" & P_No, "'", "''") & "'", G_Con, 3)
            Else
                Rs_Temp.Open("Select * From " & P_Tbl & " Where " & P_NoFld & " = (" & Val(P_No) & ")", G_Con, 3)
            End If
            Scount = Rs_Temp.RecordCount
            If Scount > 0 Then
                For J = 0 To Rs_Temp.Fields.Count - 1
                    SEnoR = Rs_Temp.Fields(J).Name
                    ' Names are joined in recordset field order, the same order GetString writes
                    ' the values, which lets restore pair them by position.
                    If SDFLd = "" Then
                        SDFLd = SEnoR
                    Else
                        SDFLd = SDFLd & "," & SEnoR
                    End If
                Next
                SEnoS = SDFLd
                ' Format 2 is clip string: columns are joined by |P|M|S|, each row ends with
                ' |D|N|D|, and nulls become empty text. Restore splits on these same markers, so
                ' stored values must not contain them.
                SEnoA = Rs_Temp.GetString(2, , "|P|M|S|", "|D|N|D|", "")
            End If
            Rs_Temp.Close()
        End If
        If P_OTbl <> "" Then
            SEnoR = ""
            SDFLd = ""
            MFldTo = Split(P_OTbl, ",")
            MfVToS = Split(P_OTblNoFld, ",")
            For I = LBound(MFldTo) To UBound(MFldTo)
                DRow = ""
                DT = ""
                DRow = MFldTo(I)
                DT = MfVToS(I)
                ' A blank table name is skipped and adds no segment.
                If LTrim(RTrim(DRow)) <> "" Then
                    SDFLd = ""
                    SEnoR = ""
                    DF = ""
                    DV = ""
                    ' A blank key field entry for a detail table falls back to the main key field
                    ' name.
                    If LTrim(RTrim(DT)) <> "" Then
                        SDType = DT
                    Else
                        SDType = P_NoFld
                    End If
                    If P_NOFLdType = 0 Then
                        Rs_Temp.Open("Select * From " & DRow & " Where " & SDType & " = '" & Replace("" & P_No, "'", "''") & "'", G_Con, 3)
                    Else
                        Rs_Temp.Open("Select * From " & DRow & " Where " & SDType & " = (" & Val(P_No) & ")", G_Con, 3)
                    End If
                    Scount = Rs_Temp.RecordCount
                    If Scount > 0 Then
                        For J = 0 To Rs_Temp.Fields.Count - 1
                            SEnoR = Rs_Temp.Fields(J).Name
                            If SDFLd = "" Then
                                SDFLd = SEnoR
                            Else
                                SDFLd = SDFLd & "," & SEnoR
                            End If
                        Next
                        DF = SDFLd
                        DV = Rs_Temp.GetString(2, , "|P|M|S|", "|D|N|D|", "")
                    End If
                    Rs_Temp.Close()
                    ' A table with no matching rows still adds an empty segment, so the Nth block
                    ' stays paired with the Nth non-blank detail table.
                    If SDFLdV = "" Then
                        SDFLdV = DF
                    Else
                        SDFLdV = SDFLdV & "|D|Y|N|O|D|E|" & DF
                    End If
                    If DV1 = "" Then
                        DV1 = DV
                    Else
                        DV1 = DV1 & "|D|Y|N|O|D|E|" & DV
                    End If
                End If
            Next
        End If
        If P_STbl <> "" Then
            SEnoR = ""
            SDFLd = ""
            MFldTo = Split(P_STbl, ",")
            MfVToS = Split(P_STblNoFld, ",")
            DFldTo = Split(P_STblExtStrFLd, ",")
            SSflNum = Split(P_STblExtNumFLd, ",")
            SSvalStr = Split(P_STblExtStrFLdValue, ",")
            SSvalNum = Split(P_STblExtNumFLdValue, ",")
            For I = LBound(MFldTo) To UBound(MFldTo)
                MV = ""
                DV = ""
                MV = MFldTo(I)
                DV = MfVToS(I)
                If P_NOFLdType = 0 Then
                    SWhere = "" & DV & " = '" & Replace("" & P_No, "'", "''") & "'"
                Else
                    SWhere = "" & DV & " = (" & Val(P_No) & ")"
                End If
                ' Extra string and number filters apply only when both the field list and the
                ' value list were passed. Entries are taken at the same index as the sub table.
                If (LTrim(RTrim(P_STblExtStrFLd)) <> "") And (LTrim(RTrim(P_STblExtStrFLdValue)) <> "") Then
                    LoginO_Batch = "" : K = ""
                    LoginO_Batch = DFldTo(I) : K = SSvalStr(I)
                Else
                    LoginO_Batch = "" : K = ""
                End If
                If (LTrim(RTrim(P_STblExtNumFLd)) <> "") And (LTrim(RTrim(P_STblExtNumFLdValue)) <> "") Then
                    SBatchrc = "" : SQtyrc = ""
                    SBatchrc = SSflNum(I) : SQtyrc = SSvalNum(I)
                Else
                    SBatchrc = "" : SQtyrc = ""
                End If
                If (LoginO_Batch <> "") And (K <> "") Then
                    SWhere = "" & SWhere & " And " & LoginO_Batch & " = '" & Replace("" & K, "'", "''") & "'"
                End If
                If (SBatchrc <> "") And (SQtyrc <> "") Then
                    ' Numeric filter values go through Val, so "12.5" matches 12.5 and non-numeric
                    ' text matches 0.
                    SWhere = "" & SWhere & " And " & SBatchrc & " = (" & Val(SQtyrc) & ")"
                End If
                If LTrim(RTrim(SWhere)) <> "" Then
                    SDFLd = ""
                    SEnoR = ""
                    DF = ""
                    DT = ""
                    Rs_Temp.Open("Select * From " & MV & " Where " & SWhere & "", G_Con, 3)
                    Scount = Rs_Temp.RecordCount
                    If Scount > 0 Then
                        For J = 0 To Rs_Temp.Fields.Count - 1
                            SEnoR = Rs_Temp.Fields(J).Name
                            If SDFLd = "" Then
                                SDFLd = SEnoR
                            Else
                                SDFLd = SDFLd & "," & SEnoR
                            End If
                        Next
                        DF = SDFLd
                        DT = Rs_Temp.GetString(2, , "|P|M|S|", "|D|N|D|", "")
                    End If
                    Rs_Temp.Close()
                    ' As with detail tables, an empty result still adds a segment to keep
                    ' positions paired.
                    If SSFLdV = "" Then
                        SSFLdV = DF
                    Else
                        SSFLdV = SSFLdV & "|D|Y|N|O|D|E|" & DF
                    End If
                    If SSFLdVal = "" Then
                        SSFLdVal = DT
                    Else
                        SSFLdVal = SSFLdVal & "|D|Y|N|O|D|E|" & DT
                    End If
                End If
            Next
        End If
        ' Nothing is archived unless the main table returned at least one row, even if detail or
        ' sub tables had rows.
        If LTrim(RTrim(SEnoS)) <> "" Then
            Rs_Temp.Open("Select * From DeleRec Where Recno = '" & Srow & "' And Rectype = '" & Replace("" & P_Type, "'", "''") & "'", G_Con, 3, 2)
            Rs_Temp.AddNew()
            ' Date and time are stored as formatted text, dd/MM/yyyy and hh:mm:ss AM/PM. The
            ' listing filters and sorts on these columns.
            Rs_Temp.Fields("Sdate").Value = VB6.Format(Today, "dd/MM/yyyy")
            Rs_Temp.Fields("Stime").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            ' The record type is stored trimmed and in upper case. Restore compares it,
            ' upper-cased, against CREDIT, REPLACEIN and DEBIT.
            Rs_Temp.Fields("Rectype").Value = LTrim(RTrim(UCase(P_Type)))
            Rs_Temp.Fields("Recno").Value = P_No
            Rs_Temp.Fields("RecnoFld").Value = P_NoFld
            ' RecnoFldtype is kept so restore can rebuild the same quoted or numeric key
            ' comparison.
            Rs_Temp.Fields("RecnoFldtype").Value = Val(P_NOFLdType)
            If LTrim(RTrim(P_Tbl)) <> "" Then
                Rs_Temp.Fields("MTBL").Value = P_Tbl
            End If
            If LTrim(RTrim(SEnoS)) <> "" Then
                Rs_Temp.Fields("MFLD").Value = SEnoS
            End If
            If LTrim(RTrim(SEnoA)) <> "" Then
                Rs_Temp.Fields("MFLDVAL").Value = SEnoA
            End If
            If LTrim(RTrim(P_OTbl)) <> "" Then
                Rs_Temp.Fields("DTBL").Value = P_OTbl
            End If
            If LTrim(RTrim(P_OTblNoFld)) <> "" Then
                Rs_Temp.Fields("DTBLNOFLD").Value = P_OTblNoFld
            End If
            If LTrim(RTrim(SDFLdV)) <> "" Then
                Rs_Temp.Fields("DFLD").Value = SDFLdV
            End If
            ' DFLDVAL is written under the same test as DFLD so names and values are stored
            ' together.
            If LTrim(RTrim(SDFLdV)) <> "" Then
                Rs_Temp.Fields("DFLDVAL").Value = DV1
            End If
            ' Delby is filled only when an operator is logged in.
            If LTrim(RTrim(LoginOperator)) <> "" Then
                Rs_Temp.Fields("Delby").Value = LTrim(RTrim(LoginOperator))
            End If
            If LTrim(RTrim(P_StockProdFld)) <> "" Then
                Rs_Temp.Fields("StockPnoFld").Value = P_StockProdFld
            End If
            If LTrim(RTrim(P_StockBatchFld)) <> "" Then
                Rs_Temp.Fields("StockBatchFld").Value = P_StockBatchFld
            End If
            If LTrim(RTrim(P_StockQtyFld)) <> "" Then
                Rs_Temp.Fields("StockQtyFld").Value = P_StockQtyFld
            End If
            If LTrim(RTrim(P_StockQtyCal)) <> "" Then
                Rs_Temp.Fields("StockQtyCal").Value = P_StockQtyCal
            End If
            If LTrim(RTrim(P_STbl)) <> "" Then
                Rs_Temp.Fields("STBL").Value = P_STbl
            End If
            If LTrim(RTrim(SSFLdV)) <> "" Then
                Rs_Temp.Fields("SFLD").Value = SSFLdV
            End If
            If LTrim(RTrim(SSFLdV)) <> "" Then
                Rs_Temp.Fields("SFLDVAL").Value = SSFLdVal
            End If
            Rs_Temp.Update()
            Rs_Temp.Close()
        End If
    End Function

    Sub Sk_LoadRecycleBin()
        On Error Resume Next
        Sk_FrmAdjustBill = New Sk_FrmAdjustBillJK
        With Sk_FrmRecycleBin
            ' Both date boxes start at today, so the first listing shows only today's deletions.
            .MaskEdBox1.Text = VB6.Format(Today, "dd/MM/yyyy")
            .MaskEdBox2.Text = VB6.Format(Today, "dd/MM/yyyy")
            Call Sk_GetRecycleBin()
        End With
    End Sub

    ''' <summary>
    ''' Fills the grid from DeleRec using the type box and the two date boxes. A box equal to the
    ''' empty mask "  /  /    " leaves that side of the range open.
    ''' </summary>
    Sub Sk_GetRecycleBin()
        On Error Resume Next
        Dim I As Object
        Dim Scount As Object
        Dim SRs_Temp As ADODB.Recordset
        With Sk_FrmRecycleBin
            SRs_Temp = New ADODB.Recordset
            ' A non-blank type box adds a match on the trimmed record type.
            If LTrim(RTrim(.Text1.Text)) <> "" Then
                If (.MaskEdBox1.Text <> "  /  /    ") And (.MaskEdBox2.Text <> "  /  /    ") Then
                    ' Dates typed as dd/MM/yyyy are reformatted month first for the #...#
                    ' literals, and Between includes both end dates. The constant '0' As SelS
                    ' seeds the hidden mark column with 0.
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate Between #" & VB6.Format(.MaskEdBox1.Text, "mm/dd/yyyy") & "# And #" & VB6.Format(.MaskEdBox2.Text, "mm/dd/yyyy") & "# And Ltrim(Rtrim(Rectype)) = '" & Replace(LTrim(RTrim(.Text1.Text)), "'", "''") & "' Order By Sdate,Stime", G_Con, 2)
                ElseIf (.MaskEdBox1.Text <> "  /  /    ") And (.MaskEdBox2.Text = "  /  /    ") Then
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate >= #" & VB6.Format(.MaskEdBox1.Text, "mm/dd/yyyy") & "# And Ltrim(Rtrim(Rectype)) = '" & Replace(LTrim(RTrim(.Text1.Text)), "'", "''") & "' Order By Sdate,Stime", G_Con, 2)
                ElseIf (.MaskEdBox1.Text = "  /  /    ") And (.MaskEdBox2.Text <> "  /  /    ") Then
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate <= #" & VB6.Format(.MaskEdBox2.Text, "mm/dd/yyyy") & "# And Ltrim(Rtrim(Rectype)) = '" & Replace(LTrim(RTrim(.Text1.Text)), "'", "''") & "' Order By Sdate,Stime", G_Con, 2)
                Else
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Ltrim(Rtrim(Rectype)) = '" & Replace(LTrim(RTrim(.Text1.Text)), "'", "''") & "' Order By Sdate,Stime", G_Con, 2)
                End If
            Else
                If (.MaskEdBox1.Text <> "  /  /    ") And (.MaskEdBox2.Text <> "  /  /    ") Then
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate Between #" & VB6.Format(.MaskEdBox1.Text, "mm/dd/yyyy") & "# And #" & VB6.Format(.MaskEdBox2.Text, "mm/dd/yyyy") & "# Order By Sdate,Stime", G_Con, 2)
                ElseIf (.MaskEdBox1.Text <> "  /  /    ") And (.MaskEdBox2.Text = "  /  /    ") Then
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate >= #" & VB6.Format(.MaskEdBox1.Text, "mm/dd/yyyy") & "# Order By Sdate,Stime", G_Con, 2)
                ElseIf (.MaskEdBox1.Text = "  /  /    ") And (.MaskEdBox2.Text <> "  /  /    ") Then
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Where Sdate <= #" & VB6.Format(.MaskEdBox2.Text, "mm/dd/yyyy") & "# Order By Sdate,Stime", G_Con, 2)
                Else
                    ' With no type and both dates blank, every archived record is listed.
                    SRs_Temp.Open("Select DeleRec.Recno, DeleRec.Rectype, Format(DeleRec.Sdate,'dd/MM/yyyy')+' '+Format(DeleRec.Stime,'hh:nn:ss AM/PM') AS Deldate, DeleRec.Delby, DeleRec.Sno,'0' As SelS From DeleRec Order By Sdate,Stime", G_Con, 2)
                End If
            End If
            ' Bound columns land in 1 to 6 after fixed column 0: Recno, Rectype, Deldate, Delby,
            ' Sno and SelS.
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 7
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 1
            If Not SRs_Temp.EOF Then
                .MSHFlexGrid1.Recordset = SRs_Temp
                ' Scount is only a flag here; 5 means rows were bound.
                Scount = 5
            End If
            SRs_Temp.Close()
            ' With no rows, the grid keeps just the header row, painted in the fixed colours.
            If Val(Scount) = 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
                For I = 0 To .MSHFlexGrid1.Cols - 1
                    .MSHFlexGrid1.Row = 0
                    .MSHFlexGrid1.Col = I
                    .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColorFixed
                    .MSHFlexGrid1.CellForeColor = .MSHFlexGrid1.ForeColorFixed
                Next
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 0, "")
            .MSHFlexGrid1.set_ColWidth(0, 250)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "NAME")
            .MSHFlexGrid1.set_ColWidth(1, 2000)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "ORIGINAL LOCATION")
            .MSHFlexGrid1.set_ColWidth(2, 3400)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "DATE DELETED")
            .MSHFlexGrid1.set_ColWidth(3, 2200)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "DELETED BY")
            .MSHFlexGrid1.set_ColWidth(4, 3000)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "RCLNO")
            ' Width 1 hides the Sno and mark columns. Restore and purge read Sno from column 5 and
            ' the 0/1 mark from column 6.
            .MSHFlexGrid1.set_ColWidth(5, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 6, "SEL")
            .MSHFlexGrid1.set_ColWidth(6, 1)
            .MSHFlexGrid1.set_ColAlignment(6, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
            If Val(Scount) > 0 Then
                ' FillStyle 1 applies the picture and colour to the whole column-0 block from row
                ' 1 to the last row. It is set back to 0 so later changes hit a single cell.
                .MSHFlexGrid1.FillStyle = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = 0
                ' Image1 is the unmarked picture; selection swaps in Image2 when a row is marked.
                .MSHFlexGrid1.CellPicture = .Image1.Image
                .MSHFlexGrid1.CellPictureAlignment = 4
                .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColorFixed
                .MSHFlexGrid1.FillStyle = 0
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.Col = 1
                .MSHFlexGrid1.RowSel = 1
                .MSHFlexGrid1.ColSel = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles keys on the bin grid. Space toggles the mark on the current row and F3 marks or
    ''' clears every row. Column 6 holds the mark as 0 or 1, and column 0 shows it.
    ''' </summary>
    Function SK_RecycleSelection(ByRef P_Frm As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Object
        On Error Resume Next
        Dim Srow As Object
        Dim Scol As Object
        Dim SRS As Object
        Srow = P_Tgt.Row
        Scol = P_Tgt.Col
        Select Case KeyCode
            Case Keys.Space
                If P_Tgt.get_TextMatrix(Srow, 6) = 0 Then
                    ' Col moves to 0 so the picture and colour change land on the marker cell of
                    ' the current row.
                    P_Tgt.Col = 0
                    P_Tgt.CellPicture = P_Frm.Image2.Picture
                    P_Tgt.CellBackColor = Color.Red
                    P_Tgt.set_TextMatrix(Srow, 6, 1)
                Else
                    P_Tgt.Col = 0
                    P_Tgt.CellPicture = P_Frm.Image1.Picture
                    P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                    P_Tgt.set_TextMatrix(Srow, 6, 0)
                End If
                ' Focus goes to Text1 here; the grid takes it back at the end.
                P_Frm.Text1.SetFocus()
            Case Keys.F3
                Srow = P_Tgt.Row
                Scol = P_Tgt.Col
                ' ColData of column 0 records whether F3 last marked every row (1) or cleared them
                ' (0), so each press flips the state.
                If P_Tgt.get_ColData(0) = 0 Then
                    With P_Tgt
                        .FillStyle = 1
                        .Row = 1
                        .Col = 0
                        .RowSel = .Rows - 1
                        .ColSel = 0
                        .CellPicture = P_Frm.Image2.Picture
                        .CellPictureAlignment = 4
                        .CellBackColor = Color.Red
                        .Row = 1
                        .Col = 6
                        .RowSel = .Rows - 1
                        .ColSel = 6
                        ' Text written under FillStyle 1 sets the mark in column 6 for every row
                        ' at once.
                        .Text = 1
                        .FillStyle = 0
                        .Row = 1
                        .Col = 1
                        .RowSel = 1
                        .ColSel = 1
                        .set_ColData(0, 1)
                    End With
                Else
                    With P_Tgt
                        .FillStyle = 1
                        .Row = 1
                        .Col = 0
                        .RowSel = .Rows - 1
                        .ColSel = 0
                        .CellPicture = P_Frm.Image1.Picture
                        .CellPictureAlignment = 4
                        .CellBackColor = .BackColorFixed
                        .Row = 1
                        .Col = 6
                        .RowSel = .Rows - 1
                        .ColSel = 6
                        .Text = 0
                        .Row = 1
                        .Col = 2
                        .RowSel = 1
                        .ColSel = 2
                        .FillStyle = 0
                        .set_ColData(0, 0)
                    End With
                End If
        End Select
        ' The cursor returns to the cell it was on before the key. That cell is painted with OLE
        ' colour &HFF00, which is green.
        P_Tgt.Row = Srow
        P_Tgt.Col = Scol
        P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        P_Tgt.Focus()
        Return SRS
    End Function

    ''' <summary>
    ''' Restores each marked archive entry into its original tables and reapplies stock changes from
    ''' the detail rows. It then deletes the entry from the bin and reloads the grid.
    ''' </summary>
    Sub Sk_RestoreRecycle()
        On Error Resume Next
        Dim Srow As Object
        Dim J As Object
        Dim K As Object
        Dim L As Object
        Dim M As Object
        Dim N As Object
        Dim Scount As Object
        Dim SExists As Object
        Dim Rnos As Object
        Dim Dnos As Object
        Dim SRs_Temp1 As ADODB.Recordset
        Dim SRs_Temp2 As ADODB.Recordset
        Dim SRs_Temp3 As ADODB.Recordset
        Dim SRecType As Object
        Dim SRecnoFld As Object
        Dim SRecno As Object
        Dim SMTbl As Object
        Dim SMFld As Object
        Dim SMFldVal As Object
        Dim SDTbl As Object
        Dim SDTblNoFld As Object
        Dim SDFld As Object
        Dim SDFldVal As Object
        Dim SStockPnoFld As Object
        Dim SStockBatchFld As Object
        Dim SStockQtyFld As Object
        Dim SStockQtyCal As Object
        Dim SSTbl As Object
        Dim SSFld As Object
        Dim SSFldVal As Object
        Dim SMFlds As Object
        Dim SMVals As Object
        Dim SMRow As Object
        Dim SMRowVals As Object
        Dim SFldName As Object
        Dim SFldValue As Object
        Dim STblArr As Object
        Dim SDFldsArr As Object
        Dim SDValsArr As Object
        Dim SNoFldArr As Object
        Dim STbl As Object
        Dim SNoFld As Object
        Dim SFlds As Object
        Dim SVals As Object
        Dim SFldArr As Object
        Dim SRowArr As Object
        Dim SRowData As Object
        Dim SRowVals As Object
        Dim SKeyFld As Object
        Dim SPno As Object
        Dim SBatch As Object
        Dim SQty As Object
        Dim SStockCount As Object
        Dim SNewQty As Object
        Dim SOldQty As Object
        Dim SFound As Object
        Dim SPnoFlds As Object
        Dim SBatchFlds As Object
        Dim SQtyFlds As Object
        Dim SCmpFld As Object
        Dim SCalc As Object
        Dim SCalcArr As Object

        With Sk_FrmRecycleBin
            Srow = MsgBox("Restore ???" & vbCr & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Srow = MsgBoxResult.Yes Then
                For J = 1 To .MSHFlexGrid1.Rows - 1
                    ' Only rows marked 1 in column 6 are taken. Their Sno from column 5 goes
                    ' through Val before joining the IN list, so the list holds only numbers.
                    If .MSHFlexGrid1.get_TextMatrix(J, 6) > 0 Then
                        Dnos = .MSHFlexGrid1.get_TextMatrix(J, 5)
                        If Rnos = "" Then
                            Rnos = Val(.MSHFlexGrid1.get_TextMatrix(J, 5))
                        Else
                            Rnos = Rnos & "," & Val(.MSHFlexGrid1.get_TextMatrix(J, 5))
                        End If
                    End If
                Next
                If LTrim(RTrim(Rnos)) <> "" Then
                    SRs_Temp1 = New ADODB.Recordset
                    SRs_Temp2 = New ADODB.Recordset
                    SRs_Temp1.Open("Select * From DeleRec Where Sno In (" & Rnos & ")", G_Con, 3, 2)
                    Scount = SRs_Temp1.RecordCount
                    If Scount > 0 Then
                        Do While Not SRs_Temp1.EOF
                            SRecnoFld = "" : SRecno = 0 : SMTbl = "" : SMFld = "" : SMFldVal = "" : SDTbl = "" : SDFld = "" : SDFldVal = "" : SStockPnoFld = "" : SStockBatchFld = "" : SStockQtyFld = "" : SCalc = 0
                            If SRs_Temp1.Fields("Rectype").Value <> "" Then
                                SRecType = SRs_Temp1.Fields("Rectype").Value
                            Else
                                SRecType = ""
                            End If
                            If SRs_Temp1.Fields("RecnoFld").Value <> "" Then
                                SRecnoFld = SRs_Temp1.Fields("RecnoFld").Value
                            Else
                                SRecnoFld = ""
                            End If
                            If SRs_Temp1.Fields("Recno").Value <> "" Then
                                SRecno = SRs_Temp1.Fields("Recno").Value
                            Else
                                SRecno = 0
                            End If
                            If SRs_Temp1.Fields("MTBL").Value <> "" Then
                                SMTbl = SRs_Temp1.Fields("MTBL").Value
                            Else
                                SMTbl = ""
                            End If
                            If SRs_Temp1.Fields("MFLD").Value <> "" Then
                                SMFld = SRs_Temp1.Fields("MFLD").Value
                            Else
                                SMFld = ""
                            End If
                            If SRs_Temp1.Fields("MFLDVAL").Value <> "" Then
                                SMFldVal = SRs_Temp1.Fields("MFLDVAL").Value
                            Else
                                SMFldVal = ""
                            End If
                            If SRs_Temp1.Fields("DTBL").Value <> "" Then
                                SDTbl = SRs_Temp1.Fields("DTBL").Value
                            Else
                                SDTbl = ""
                            End If
                            If SRs_Temp1.Fields("DTBLNOFLD").Value <> "" Then
                                SDTblNoFld = SRs_Temp1.Fields("DTBLNOFLD").Value
                            Else
                                SDTblNoFld = ""
                            End If
                            If SRs_Temp1.Fields("DFLD").Value <> "" Then
                                SDFld = SRs_Temp1.Fields("DFLD").Value
                            Else
                                SDFld = ""
                            End If
                            If SRs_Temp1.Fields("DFLDVAL").Value <> "" Then
                                SDFldVal = SRs_Temp1.Fields("DFLDVAL").Value
                            Else
                                SDFldVal = ""
                            End If
                            If SRs_Temp1.Fields("StockPnoFld").Value <> "" Then
                                SStockPnoFld = SRs_Temp1.Fields("StockPnoFld").Value
                            Else
                                SStockPnoFld = ""
                            End If
                            If SRs_Temp1.Fields("StockBatchFld").Value <> "" Then
                                SStockBatchFld = SRs_Temp1.Fields("StockBatchFld").Value
                            Else
                                SStockBatchFld = ""
                            End If
                            If SRs_Temp1.Fields("StockQtyFld").Value <> "" Then
                                SStockQtyFld = SRs_Temp1.Fields("StockQtyFld").Value
                            Else
                                SStockQtyFld = 0
                            End If
                            If SRs_Temp1.Fields("StockQtyCal").Value <> "" Then
                                SStockQtyCal = SRs_Temp1.Fields("StockQtyCal").Value
                            Else
                                SStockQtyCal = ""
                            End If
                            If SRs_Temp1.Fields("STBL").Value <> "" Then
                                SSTbl = SRs_Temp1.Fields("STBL").Value
                            Else
                                SSTbl = ""
                            End If
                            If SRs_Temp1.Fields("SFLD").Value <> "" Then
                                SSFld = SRs_Temp1.Fields("SFLD").Value
                            Else
                                SSFld = ""
                            End If
                            If SRs_Temp1.Fields("SFLDVAL").Value <> "" Then
                                SSFldVal = SRs_Temp1.Fields("SFLDVAL").Value
                            Else
                                SSFldVal = ""
                            End If
                            If (LTrim(RTrim(SMTbl)) <> "") And (LTrim(RTrim(SMFld)) <> "") And (LTrim(RTrim(SMFldVal)) <> "") Then
                                ' RecnoFldtype picks the same quoted or numeric key comparison
                                ' that was used when the record was archived.
                                If SRs_Temp1.Fields("RecnoFldtype").Value = 0 Then
                                    SRs_Temp2.Open("Select * From " & SMTbl & " Where " & SRecnoFld & " = '" & Replace("" & SRecno, "'", "''") & "'", G_Con, 3, 2)
                                Else
                                    SRs_Temp2.Open("Select * From " & SMTbl & " Where " & SRecnoFld & " = (" & Val(SRecno) & ")", G_Con, 3, 2)
                                End If
                                SExists = SRs_Temp2.RecordCount
                                SRs_Temp2.Close()
                                ' A restore happens only when the main record is absent. If a
                                ' record with the same number exists, nothing is written and the
                                ' entry stays in the bin.
                                If SExists = 0 Then
                                    SMFlds = Split(SMFld, ",")
                                    ' Values are stored in GetString layout. Every row ends with
                                    ' |D|N|D| and columns are split on |P|M|S|, each paired by
                                    ' position with the comma list of names. So "A|P|M|S|1|D|N|D|"
                                    ' splits into one row plus a trailing blank element, which the
                                    ' next check skips.
                                    SMVals = Split(SMFldVal, "|D|N|D|")
                                    For K = LBound(SMVals) To UBound(SMVals)
                                        SMRow = ""
                                        SMRow = SMVals(K)
                                        If LTrim(RTrim(SMRow)) <> "" Then
                                            If SRs_Temp1.Fields("RecnoFldtype").Value = 0 Then
                                                ' The recordset is reopened for each row with the
                                                ' key filter only to get an updatable set to AddNew
                                                ' into.
                                                SRs_Temp2.Open("Select * From " & SMTbl & " Where " & SRecnoFld & " = '" & Replace("" & SRecno, "'", "''") & "'", G_Con, 3, 2)
                                            Else
                                                SRs_Temp2.Open("Select * From " & SMTbl & " Where " & SRecnoFld & " = (" & Val(SRecno) & ")", G_Con, 3, 2)
                                            End If
                                            SRs_Temp2.AddNew()
                                            SMRowVals = Split(SMRow, "|P|M|S|")
                                            For M = LBound(SMFlds) To UBound(SMFlds)
                                                SFldName = ""
                                                SFldValue = ""
                                                SFldName = SMFlds(M)
                                                SFldValue = SMRowVals(M)
                                                ' Blank values are not written, so those columns
                                                ' take their table default. Nulls were archived as
                                                ' empty text, so a null and an empty string restore
                                                ' alike. Non-blank values are trimmed before being
                                                ' written.
                                                If LTrim(RTrim(SFldValue)) <> "" Then
                                                    SRs_Temp2.Fields("" & SFldName & "").Value = LTrim(RTrim(SFldValue))
                                                End If
                                            Next
                                            SRs_Temp2.Update()
                                            SRs_Temp2.Close()
                                        End If
                                    Next
                                    If (LTrim(RTrim(SDTbl)) <> "") And (LTrim(RTrim(SDFld)) <> "") And (LTrim(RTrim(SDFldVal)) <> "") Then
                                        STblArr = Split(SDTbl, ",")
                                        ' Detail table names, field lists, value blocks and key
                                        ' fields are all paired by index L. The blocks for
                                        ' different tables are separated by |D|Y|N|O|D|E|.
                                        SDFldsArr = Split(SDFld, "|D|Y|N|O|D|E|")
                                        SDValsArr = Split(SDFldVal, "|D|Y|N|O|D|E|")
                                        SNoFldArr = Split(SDTblNoFld, ",")
                                        For L = LBound(STblArr) To UBound(STblArr)
                                            STbl = ""
                                            SNoFld = ""
                                            SFlds = ""
                                            SVals = ""
                                            STbl = STblArr(L)
                                            SFlds = SDFldsArr(L)
                                            SVals = SDValsArr(L)
                                            SNoFld = SNoFldArr(L)
                                            If (LTrim(RTrim(STbl)) <> "") And (LTrim(RTrim(SFlds)) <> "") And (LTrim(RTrim(SVals)) <> "") Then
                                                SFldArr = Split(SFlds, ",")
                                                SRowArr = Split(SVals, "|D|N|D|")
                                                For K = LBound(SRowArr) To UBound(SRowArr)
                                                    SRowData = ""
                                                    SRowData = SRowArr(K)
                                                    If LTrim(RTrim(SRowData)) <> "" Then
                                                        ' A blank key field entry for this table falls back
                                                        ' to the main record's key field.
                                                        If LTrim(RTrim(SNoFld)) <> "" Then
                                                            SKeyFld = SNoFld
                                                        Else
                                                            SKeyFld = SRecnoFld
                                                        End If
                                                        If SRs_Temp1.Fields("RecnoFldtype").Value = 0 Then
                                                            SRs_Temp2.Open("Select * From " & STbl & " Where " & SKeyFld & " = '" & Replace("" & SRecno, "'", "''") & "'", G_Con, 3, 2)
                                                        Else
                                                            SRs_Temp2.Open("Select * From " & STbl & " Where " & SKeyFld & " = (" & Val(SRecno) & ")", G_Con, 3, 2)
                                                        End If
                                                        SRs_Temp2.AddNew()
                                                        SRowVals = Split(SRowData, "|P|M|S|")
                                                        SPno = 0
                                                        SBatch = ""
                                                        SQty = 0
                                                        SStockCount = 0
                                                        SNewQty = 0
                                                        SOldQty = 0
                                                        For M = LBound(SFldArr) To UBound(SFldArr)
                                                            SFound = 0
                                                            SFldName = ""
                                                            SFldValue = ""
                                                            SFldName = SFldArr(M)
                                                            SFldValue = SRowVals(M)
                                                            If LTrim(RTrim(SFldValue)) <> "" Then
                                                                SRs_Temp2.Fields("" & SFldName & "").Value = LTrim(RTrim(SFldValue))
                                                            End If
                                                            ' Matching runs only when product, batch and
                                                            ' quantity field names were all archived. Each
                                                            ' column is checked against the product names first,
                                                            ' then batch, then quantity, and the first match
                                                            ' wins.
                                                            If (LTrim(RTrim(SStockPnoFld)) <> "") And (LTrim(RTrim(SStockBatchFld)) <> "") And (LTrim(RTrim(SStockQtyFld)) <> "") Then
                                                                SPnoFlds = Split(SStockPnoFld, ",")
                                                                For N = LBound(SPnoFlds) To UBound(SPnoFlds)
                                                                    SCmpFld = SPnoFlds(N)
                                                                    ' Field names are compared without regard to case.
                                                                    If UCase(SFldName) = UCase(SCmpFld) Then
                                                                        SPno = SFldValue
                                                                        SFound = 5
                                                                        Exit For
                                                                    End If
                                                                Next
                                                                If Val(SFound) = 0 Then
                                                                    SBatchFlds = Split(SStockBatchFld, ",")
                                                                    For N = LBound(SBatchFlds) To UBound(SBatchFlds)
                                                                        SCmpFld = SBatchFlds(N)
                                                                        If UCase(SFldName) = UCase(SCmpFld) Then
                                                                            SBatch = SFldValue
                                                                            SFound = 5
                                                                            Exit For
                                                                        End If
                                                                    Next
                                                                End If
                                                                If Val(SFound) = 0 Then
                                                                    SQtyFlds = Split(SStockQtyFld, ",")
                                                                    For N = LBound(SQtyFlds) To UBound(SQtyFlds)
                                                                        SCmpFld = SQtyFlds(N)
                                                                        If UCase(SFldName) = UCase(SCmpFld) Then
                                                                            ' Quantities add up across every column listed as a
                                                                            ' quantity field, so columns holding 5 and 3 give 8.
                                                                            SQty = Val(SQty) + Val(SFldValue)
                                                                            SFound = 5
                                                                            Exit For
                                                                        End If
                                                                    Next
                                                                End If
                                                            End If
                                                        Next
                                                        SRs_Temp2.Update()
                                                        SRs_Temp2.Close()
                                                        ' Rows whose third stored column is "E" or "P" never
                                                        ' change stock, whatever the record type. CREDIT and
                                                        ' REPLACEIN rows also leave stock alone when that
                                                        ' column is "B".
                                                        If (UCase(SRecType) = "CREDIT" And SRowVals(2) = "B") Or SRowVals(2) = "E" Or SRowVals(2) = "P" Then
                                                            Continue For
                                                        End If
                                                        If (UCase(SRecType) = "REPLACEIN" And SRowVals(2) = "B") Or SRowVals(2) = "E" Or SRowVals(2) = "P" Then
                                                            Continue For
                                                        End If
                                                        If (UCase(SRecType) = "DEBIT" And SRowVals(2) = "B") Or SRowVals(2) = "E" Or SRowVals(2) = "P" Then
                                                            SRs_Temp3 = New ADODB.Recordset
                                                            ' A DEBIT row marked "B" changes stock only when
                                                            ' parameter2 holds LessQtyOnBkgExp with the value 1.
                                                            ' With no such row, stock stays as it is.
                                                            SRs_Temp3.Open("select FieldValue1 from parameter2 where FieldName1= 'LessQtyOnBkgExp' and FieldValue1 = 1", G_Con, 3, 2)
                                                            Scount = SRs_Temp3.RecordCount
                                                            If Scount > 0 Then
                                                                If (UCase(SRecType) = "DEBIT" And SRowVals(2) = "B") Or SRowVals(2) = "E" Then
                                                                    ' Stock moves only when the row gave a product
                                                                    ' number above zero, a quantity above zero and a
                                                                    ' non-blank batch.
                                                                    If (Val(SPno) > 0) And (Val(SQty) > 0) And (LTrim(RTrim(SBatch)) <> "") Then
                                                                        SRs_Temp2.Open("Select * From Stock Where Pno1 = (" & Val(SPno) & ") And Ltrim(Rtrim(batchno)) = '" & Replace(LTrim(RTrim(SBatch)), "'", "''") & "'", G_Con, 3, 2)
                                                                        SStockCount = SRs_Temp2.RecordCount
                                                                        If SStockCount > 0 Then
                                                                            SOldQty = SRs_Temp2.Fields("Quantity").Value
                                                                        Else
                                                                            SOldQty = 0
                                                                        End If
                                                                        If LTrim(RTrim(SStockQtyCal)) <> "" Then
                                                                            SCalc = ""
                                                                            SCalcArr = Split(SStockQtyCal, ",")
                                                                            SCalc = SCalcArr(L)
                                                                            ' StockQtyCal is a comma list paired by position
                                                                            ' with the detail tables. A value above zero
                                                                            ' subtracts the restored quantity and anything else
                                                                            ' adds it. Example: stock 50 and quantity 8 give 42
                                                                            ' with flag "1", and 58 with flag "0".
                                                                            If Val(SCalc) > 0 Then
                                                                                SNewQty = Val(SOldQty) - Val(SQty)
                                                                            Else
                                                                                SNewQty = Val(SOldQty) + Val(SQty)
                                                                            End If
                                                                        Else
                                                                            ' When no calc list was archived, the restored
                                                                            ' quantity is always added back.
                                                                            SNewQty = Val(SOldQty) + Val(SQty)
                                                                        End If
                                                                        ' If no Stock row exists for this product and batch,
                                                                        ' a new one is inserted holding the quantity worked
                                                                        ' out from zero. A subtracting flag therefore leaves
                                                                        ' it negative, e.g. -8.
                                                                        If SStockCount = 0 Then
                                                                            SRs_Temp2.AddNew()
                                                                        End If
                                                                        If SStockCount = 0 Then
                                                                            SRs_Temp2.Fields("Pno1").Value = Val(SPno)
                                                                        End If
                                                                        If SStockCount = 0 Then
                                                                            SRs_Temp2.Fields("Batchno").Value = SBatch
                                                                        End If
                                                                        SRs_Temp2.Fields("Quantity").Value = Val(SNewQty)
                                                                        If SStockCount = 0 Then
                                                                            SRs_Temp2.Update()
                                                                        Else
                                                                            SRs_Temp2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                                                                        End If
                                                                        If SStockCount = 0 Then
                                                                            SRs_Temp2.Update()
                                                                        Else
                                                                            SRs_Temp2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                                                                        End If
                                                                        SRs_Temp2.Close()
                                                                    End If
                                                                End If
                                                            End If
                                                            SRs_Temp3.Close()
                                                        ElseIf (Val(SPno) > 0) And (Val(SQty) > 0) And (LTrim(RTrim(SBatch)) <> "") Then
                                                            SRs_Temp2.Open("Select * From Stock Where Pno1 = (" & Val(SPno) & ") And Ltrim(Rtrim(batchno)) = '" & Replace(LTrim(RTrim(SBatch)), "'", "''") & "'", G_Con, 3, 2)
                                                            SStockCount = SRs_Temp2.RecordCount
                                                            If SStockCount > 0 Then
                                                                SOldQty = SRs_Temp2.Fields("Quantity").Value
                                                            Else
                                                                SOldQty = 0
                                                            End If
                                                            If LTrim(RTrim(SStockQtyCal)) <> "" Then
                                                                SCalc = ""
                                                                SCalcArr = Split(SStockQtyCal, ",")
                                                                SCalc = SCalcArr(L)
                                                                ' Same rule as the DEBIT path: a flag above zero for
                                                                ' this detail table subtracts and anything else
                                                                ' adds. For example, 50 with 8 restored gives 42 or
                                                                ' 58.
                                                                If Val(SCalc) > 0 Then
                                                                    SNewQty = Val(SOldQty) - Val(SQty)
                                                                Else
                                                                    SNewQty = Val(SOldQty) + Val(SQty)
                                                                End If
                                                            Else
                                                                SNewQty = Val(SOldQty) + Val(SQty)
                                                            End If
                                                            ' Same as above: a missing Stock row is created with
                                                            ' Pno1, Batchno and the quantity worked out from 0.
                                                            If SStockCount = 0 Then
                                                                SRs_Temp2.AddNew()
                                                            End If
                                                            If SStockCount = 0 Then
                                                                SRs_Temp2.Fields("Pno1").Value = Val(SPno)
                                                            End If
                                                            If SStockCount = 0 Then
                                                                SRs_Temp2.Fields("Batchno").Value = SBatch
                                                            End If
                                                            SRs_Temp2.Fields("Quantity").Value = Val(SNewQty)
                                                            If SStockCount = 0 Then
                                                                SRs_Temp2.Update()
                                                            Else
                                                                SRs_Temp2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                                                            End If
                                                            If SStockCount = 0 Then
                                                                SRs_Temp2.Update()
                                                            Else
                                                                SRs_Temp2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                                                            End If
                                                            SRs_Temp2.Close()
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    ' Sub tables are paired by index the same way as detail
                                    ' tables. Their rows were archived with the extra filters
                                    ' already applied.
                                    If (LTrim(RTrim(SSTbl)) <> "") And (LTrim(RTrim(SSFld)) <> "") And (LTrim(RTrim(SSFldVal)) <> "") Then
                                        STblArr = Split(SSTbl, ",")
                                        SDFldsArr = Split(SSFld, "|D|Y|N|O|D|E|")
                                        SDValsArr = Split(SSFldVal, "|D|Y|N|O|D|E|")
                                        For L = LBound(STblArr) To UBound(STblArr)
                                            STbl = ""
                                            SFlds = ""
                                            SVals = ""
                                            STbl = STblArr(L)
                                            SFlds = SDFldsArr(L)
                                            SVals = SDValsArr(L)
                                            If (LTrim(RTrim(STbl)) <> "") And (LTrim(RTrim(SFlds)) <> "") And (LTrim(RTrim(SVals)) <> "") Then
                                                SFldArr = Split(SFlds, ",")
                                                SRowArr = Split(SVals, "|D|N|D|")
                                                For K = LBound(SRowArr) To UBound(SRowArr)
                                                    SRowData = ""
                                                    SRowData = SRowArr(K)
                                                    If LTrim(RTrim(SRowData)) <> "" Then
                                                        If LTrim(RTrim(SNoFld)) <> "" Then
                                                            SKeyFld = SNoFld
                                                        Else
                                                            SKeyFld = SRecnoFld
                                                        End If
                                                        ' Sub rows are reinserted without any stock change.
                                                        ' The table is opened only to have a set to AddNew
                                                        ' into.
                                                        SRs_Temp2.Open("Select * From " & STbl & "", G_Con, 3, 2)
                                                        SRs_Temp2.AddNew()
                                                        SRowVals = Split(SRowData, "|P|M|S|")
                                                        For M = LBound(SFldArr) To UBound(SFldArr)
                                                            SFldName = ""
                                                            SFldValue = ""
                                                            SFldName = SFldArr(M)
                                                            SFldValue = SRowVals(M)
                                                            If LTrim(RTrim(SFldValue)) <> "" Then
                                                                SRs_Temp2.Fields("" & SFldName & "").Value = LTrim(RTrim(SFldValue))
                                                            End If
                                                        Next
                                                        SRs_Temp2.Update()
                                                        SRs_Temp2.Close()
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    ' The archive row is removed only on this path, after the
                                    ' main, detail and sub rows were inserted. An entry whose
                                    ' record still exists is kept for a later try.
                                    SRs_Temp1.Delete()
                                    MsgBox("NO-" & SRecno & " Restored To " & SRecType & " Successfully !!!", MsgBoxStyle.Information)
                                Else
                                    MsgBox("NO-" & SRecno & " Exists In " & SRecType & " ???", MsgBoxStyle.Information)
                                End If
                            End If
                            SRs_Temp1.MoveNext()
                        Loop
                    End If
                End If
                Call Sk_GetRecycleBin()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Purges the marked entries from DeleRec for good. No original table or stock quantity is
    ''' touched.
    ''' </summary>
    Sub Sk_DeleteRecycle()
        On Error Resume Next
        Dim Srow As Object
        Dim Scount As Object
        Dim I As Object
        Dim Dnos As Object
        Dim Rnos As Object
        Dim SRs_Temp As ADODB.Recordset
        With Sk_FrmRecycleBin
            Srow = MsgBox("Delete ???" & vbCr & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Srow = MsgBoxResult.Yes Then
                For I = 1 To .MSHFlexGrid1.Rows - 1
                    ' Rows are selected by the same rule as restore: mark in column 6, Sno from
                    ' column 5 through Val.
                    If .MSHFlexGrid1.get_TextMatrix(I, 6) > 0 Then
                        Dnos = .MSHFlexGrid1.get_TextMatrix(I, 5)
                        If Rnos = "" Then
                            Rnos = Val(.MSHFlexGrid1.get_TextMatrix(I, 5))
                        Else
                            Rnos = Rnos & "," & Val(.MSHFlexGrid1.get_TextMatrix(I, 5))
                        End If
                    End If
                Next
                If LTrim(RTrim(Rnos)) <> "" Then
                    SRs_Temp = New ADODB.Recordset
                    SRs_Temp.Open("Select * From DeleRec Where Sno In (" & Rnos & ")", G_Con, 3, 2)
                    Scount = SRs_Temp.RecordCount
                    If Scount > 0 Then
                        Do While Not SRs_Temp.EOF
                            SRs_Temp.Delete()
                            SRs_Temp.MoveNext()
                        Loop
                    End If
                End If
                ' The grid is reloaded so purged entries disappear and every mark starts again at
                ' 0.
                Call Sk_GetRecycleBin()
            End If
        End With
    End Sub
End Module
