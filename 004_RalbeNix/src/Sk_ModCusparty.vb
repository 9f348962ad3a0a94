Module Sk_ModCusparty

    Public SK_FrmCusparty As New SK_FrmCusparty

    Public Function Sk_LoadCusparty(ByVal P_RSql1 As String, Optional ByVal P_SqlType1 As Long = 0, Optional ByVal P_Header1 As String = "", Optional ByVal P_ColWidth1 As String = "",
                                    Optional ByVal P_Align1 As String = "", Optional ByVal P_SelType1 As Long = 0, Optional ByVal P_Cnn1 As ADODB.Connection = Nothing, Optional ByVal P_AutoResize As Long = 0,
                                    Optional ByVal P_Txthead As String = "", Optional ByVal P_ChkBoxCap As String = "",
                                    Optional ByVal P_RSql2 As String = "", Optional ByVal P_SqlType2 As Long = 0, Optional ByVal P_Header2 As String = "",
                                    Optional ByVal P_ColWidth2 As String = "", Optional ByVal P_Align2 As String = "", Optional ByVal P_SelType2 As Long = 0,
                                    Optional ByVal P_Cnn2 As ADODB.Connection = Nothing,
                                    Optional ByVal P_RSql3 As String = "", Optional ByVal P_SqlType3 As Long = 0, Optional ByVal P_Header3 As String = "",
                                    Optional ByVal P_ColWidth3 As String = "", Optional ByVal P_Align3 As String = "", Optional ByVal P_SelType3 As Long = 0,
                                    Optional ByVal P_Cnn3 As ADODB.Connection = Nothing,
                                    Optional ByVal P_RSql4 As String = "", Optional ByVal P_SqlType4 As Long = 0, Optional ByVal P_Header4 As String = "",
                                    Optional ByVal P_ColWidth4 As String = "", Optional ByVal P_Align4 As String = "", Optional ByVal P_SelType4 As Long = 0,
                                    Optional ByVal P_Cnn4 As ADODB.Connection = Nothing,
                                    Optional ByVal P_ReportName As String = "", Optional ByVal P_CuspartyNo As Long = 0,
                                    Optional ByVal P_GetGrid1Def As Long = 0, Optional ByVal P_GetGrid2Def As Long = 0, Optional ByVal P_GetGrid3Def As Long = 0,
                                    Optional ByVal P_GetGrid4Def As Long = 0, Optional ByVal P_GetTextDef As Long = 0, Optional ByVal P_GetCheckDef As Long = 0,
                                    Optional ByVal CheckCheckBox1 As Boolean = False, Optional ByVal ReportTitle As String = "Select The Range",
                                    Optional ByVal textBoxValue As String = "", Optional ByVal ChkBox2Cap As String = "", Optional ByVal CheckCheckBox2 As Boolean = False) As Long
        ' Any failing statement is skipped and the next one runs. A grid whose query or connection
        ' fails is left partly built, and the dialog still opens.
        On Error Resume Next

        ' A new form is built on every call and stored in the module-level variable. Every other
        ' function here reads that variable, so they always act on the latest dialog. The entries
        ' name the form's default instance (My.Forms): it is made the same object.
        My.Forms.SK_FrmCusparty = Nothing
        SK_FrmCusparty = My.Forms.SK_FrmCusparty

        With SK_FrmCusparty

            .Text1.Text = textBoxValue

            .Label1.Text = ReportTitle
            .cbCheckReject.Checked = False
            Dim vi As Long
            Dim vj As Long
            Dim vl As Long
            Dim vk As Long

            Dim L_TotGrid As Object
            Dim L_RSql_I As Object
            Dim L_RSql_g1 As Object
            Dim L_RSql_g2 As Object
            Dim L_RSql_g3 As Object
            Dim L_RSql_g4 As Object
            Dim L_RSql_T4 As Object
            Dim L_RSql_T3 As Object
            Dim L_RSql_T2 As Object
            Dim L_RSql_T1 As Object

            vi = 0
            vj = 0
            vl = 0
            vk = 0

            .Label5.Text = ""
            .MSHFlexGrid1.Visible = False
            .MSHFlexGrid2.Visible = False
            .MSHFlexGrid3.Visible = False
            .MSHFlexGrid4.Visible = False
            .Label2.Visible = False
            .Text1.Visible = False
            .Check1.Visible = False
            .Check2.Visible = False

            ' The default layout is a 2×2 block. Columns sit at x 5 and 273 (5 + 265 + 3 gap);
            ' rows sit at y 26 and 222 (26 + 193 + 3 gap).
            .MSHFlexGrid1.Size = New System.Drawing.Size(265, 193)
            .MSHFlexGrid1.Location = New System.Drawing.Point(5, 26)
            .MSHFlexGrid2.Size = New System.Drawing.Size(265, 193)
            .MSHFlexGrid2.Location = New System.Drawing.Point(273, 26)
            .MSHFlexGrid3.Size = New System.Drawing.Size(265, 117)
            .MSHFlexGrid3.Location = New System.Drawing.Point(5, 222)
            .MSHFlexGrid4.Size = New System.Drawing.Size(265, 117)
            .MSHFlexGrid4.Location = New System.Drawing.Point(273, 222)

            ' A grid is active only when its P_SelType is above 0: 1 for multiple choice, 2 for
            ' single. With P_SqlType 0, the text is "query::label". The query goes to the label's
            ' Tag and the part after "::" to its Text. This is the same Tag/Text layout
            ' SK_ResetGridFerSelection reads from its label.
            If Val(P_SelType4) > 0 Then
                If P_SqlType4 = 0 Then
                    L_RSql_g4 = Split(P_RSql4, "::")
                    L_RSql_T4 = L_RSql_g4(0)

                    .LblGrid4.Tag = L_RSql_T4
                    If UBound(L_RSql_g4) >= 1 Then
                        .LblGrid4.Text = L_RSql_g4(1)
                    End If
                Else
                    L_RSql_T4 = P_RSql4
                End If
                vl = Sk_PrepareCuspartyGrid(.MSHFlexGrid4, L_RSql_T4, P_SqlType4, P_Header4, P_ColWidth4, P_Align4, P_SelType4, P_Cnn4, 4)
                L_TotGrid = Val(L_TotGrid) + 1
                ' The connection is kept as text on the form, and SK_ResetGridFerSelection opens
                ' its own connection from such strings. If a grid is active without a connection,
                ' this line fails and is skipped.
                .lblCon4.Text = P_Cnn4.ConnectionString
            End If
            If Val(P_SelType3) > 0 Then

                If P_SqlType3 = 0 Then
                    L_RSql_g3 = Split(P_RSql3, "::")
                    L_RSql_T3 = L_RSql_g3(0)
                    .LblGrid3.Tag = L_RSql_T3
                    If UBound(L_RSql_g3) >= 1 Then
                        .LblGrid3.Text = L_RSql_g3(1)
                    End If
                Else
                    L_RSql_T3 = P_RSql3
                End If
                vj = Sk_PrepareCuspartyGrid(.MSHFlexGrid3, L_RSql_T3, P_SqlType3, P_Header3, P_ColWidth3, P_Align3, P_SelType3, P_Cnn3, 3)
                L_TotGrid = Val(L_TotGrid) + 1
                .lblCon3.Text = P_Cnn3.ConnectionString
            End If
            If Val(P_SelType2) > 0 Then

                If P_SqlType2 = 0 Then
                    L_RSql_g2 = Split(P_RSql2, "::")
                    L_RSql_T2 = L_RSql_g2(0)
                    .LblGrid2.Tag = L_RSql_T2
                    If UBound(L_RSql_g2) >= 1 Then
                        .LblGrid2.Text = L_RSql_g2(1)
                    End If
                Else
                    L_RSql_T2 = P_RSql2
                End If
                vk = Sk_PrepareCuspartyGrid(.MSHFlexGrid2, L_RSql_T2, P_SqlType2, P_Header2, P_ColWidth2, P_Align2, P_SelType2, P_Cnn2, 2)
                L_TotGrid = Val(L_TotGrid) + 1
                .lblCon2.Text = P_Cnn2.ConnectionString
            End If
            If Val(P_SelType1) > 0 Then


                If P_SqlType1 = 0 Then
                    L_RSql_g1 = Split(P_RSql1, "::")
                    L_RSql_T1 = L_RSql_g1(0)

                    .LblGrid1.Tag = L_RSql_T1
                    If UBound(L_RSql_g1) >= 1 Then
                        .LblGrid1.Text = L_RSql_g1(1)
                    End If
                Else
                    L_RSql_T1 = P_RSql1
                End If
                vi = Sk_PrepareCuspartyGrid(.MSHFlexGrid1, L_RSql_T1, P_SqlType1, P_Header1, P_ColWidth1, P_Align1, P_SelType1, P_Cnn1, 1)
                L_TotGrid = Val(L_TotGrid) + 1
                .lblCon1.Text = P_Cnn1.ConnectionString
            End If
            ' With one active grid and P_AutoResize set, that grid fills the whole 533 × 313 area.
            ' The width is two grids of 265 plus the 3 gap; the height is 193 + 3 + 117.
            If Val(L_TotGrid) = 1 And P_AutoResize > 0 Then

                If Val(P_SelType1) > 0 Then
                    .MSHFlexGrid1.Size = New System.Drawing.Size(533, 313)
                    .MSHFlexGrid1.Location = New System.Drawing.Point(5, 26)
                End If
                If Val(P_SelType2) > 0 Then
                    .MSHFlexGrid2.Size = New System.Drawing.Size(533, 313)
                    .MSHFlexGrid2.Location = New System.Drawing.Point(5, 26)
                End If
                If Val(P_SelType3) > 0 Then
                    .MSHFlexGrid3.Size = New System.Drawing.Size(533, 313)
                    .MSHFlexGrid3.Location = New System.Drawing.Point(5, 26)
                End If
                If Val(P_SelType4) > 0 Then
                    .MSHFlexGrid4.Size = New System.Drawing.Size(533, 313)
                    .MSHFlexGrid4.Location = New System.Drawing.Point(5, 26)
                End If

            ElseIf Val(L_TotGrid) <= 3 And P_AutoResize > 0 Then
                ' With two or three grids, grids 1 and 2 become full-height halves, and grids 1
                ' and 3 become full-width stacked rows. When grids 1, 2 and 3 are all active, the
                ' second block runs last, so grid 1 ends at 533 × 193. Other pairs keep the
                ' default layout.
                If Val(P_SelType1) > 0 And Val(P_SelType2) > 0 Then
                    .MSHFlexGrid1.Size = New System.Drawing.Size(265, 313)
                    .MSHFlexGrid1.Location = New System.Drawing.Point(5, 26)
                    .MSHFlexGrid2.Size = New System.Drawing.Size(265, 313)
                    .MSHFlexGrid2.Location = New System.Drawing.Point(273, 26)
                End If
                If Val(P_SelType1) > 0 And Val(P_SelType3) > 0 Then
                    .MSHFlexGrid1.Size = New System.Drawing.Size(533, 193)
                    .MSHFlexGrid1.Location = New System.Drawing.Point(5, 26)
                    .MSHFlexGrid3.Size = New System.Drawing.Size(533, 117)
                    .MSHFlexGrid3.Location = New System.Drawing.Point(5, 222)
                End If
            End If
            ' The cursor starts on the "|CURP|" row when a literal list marked one, otherwise on
            ' row 1. It is always in column 2, the first data column.
            If Val(P_SelType4) > 0 Then
                If Val(vl) > 0 Then
                    .MSHFlexGrid4.Row = Val(vl)
                    .MSHFlexGrid4.Col = 2
                Else
                    .MSHFlexGrid4.Row = 1
                    .MSHFlexGrid4.Col = 2
                End If
            End If
            If Val(P_SelType3) > 0 Then
                If Val(vj) > 0 Then
                    .MSHFlexGrid3.Row = Val(vj)
                    .MSHFlexGrid3.Col = 2
                Else
                    .MSHFlexGrid3.Row = 1
                    .MSHFlexGrid3.Col = 2
                End If
            End If
            If Val(P_SelType2) > 0 Then
                If Val(vk) > 0 Then
                    .MSHFlexGrid2.Row = Val(vk)
                    .MSHFlexGrid2.Col = 2
                Else
                    .MSHFlexGrid2.Row = 1
                    .MSHFlexGrid2.Col = 2
                End If

            End If
            If Val(P_SelType1) > 0 Then
                If Val(vi) > 0 Then
                    .MSHFlexGrid1.Row = Val(vi)
                    .MSHFlexGrid1.Col = 2
                Else
                    .MSHFlexGrid1.Row = 1
                    .MSHFlexGrid1.Col = 2
                End If
            End If
            If LTrim(RTrim(P_ChkBoxCap)) <> "" Then
                .Check1.Text = P_ChkBoxCap
                .Check1.Visible = True
                .Check1.Checked = CheckCheckBox1
            End If

            If LTrim(RTrim(ChkBox2Cap)) <> "" Then
                .Check2.Text = ChkBox2Cap
                .Check2.Visible = True
                .Check2.Checked = CheckCheckBox2
            End If

            If LTrim(RTrim(P_Txthead)) <> "" Then
                .Label2.Text = P_Txthead
                .Label2.Visible = True
                .Text1.Visible = True
            End If

            ' Defaults are loaded only when at least one Get flag is set. They run before
            ' ShowDialog, so they replace the marks and text set above.
            L_RSql_I = P_GetGrid1Def + P_GetGrid2Def + P_GetGrid3Def + P_GetGrid4Def + P_GetTextDef + P_GetCheckDef
            If Val(L_RSql_I) > 0 Then


                Sk_GetCuspartyDefault(P_ReportName, P_CuspartyNo, P_GetGrid1Def, P_GetGrid2Def, P_GetGrid3Def, P_GetGrid4Def, P_GetTextDef, P_GetCheckDef, P_SelType1, P_SelType2, P_SelType3, P_SelType4)
            End If

            ' ShowDialog blocks until the dialog closes. Nothing assigns the function's result, so
            ' it always returns 0.
            .ShowDialog()

        End With


    End Function
    ''' <summary>
    ''' Applies saved choices for one report and cuspartyno to the open form. Only the first
    ''' matching row is used. A grid, the text box or Check1 is touched only when its flag is above
    ''' 0.
    ''' </summary>
    Public Function Sk_GetCuspartyDefault(ByVal P_ReportName As String, ByVal P_CuspartyNo As Long,
                                    ByVal P_GetGrid1Def As Long, ByVal P_GetGrid2Def As Long, ByVal P_GetGrid3Def As Long,
                                    ByVal P_GetGrid4Def As Long, ByVal P_GetTextDef As Long, ByVal P_GetCheckDef As Long,
                                    ByVal P_SelType1 As Long, ByVal P_SelType2 As Long, ByVal P_SelType3 As Long, ByVal P_SelType4 As Long) As Long
        On Error Resume Next
        Dim L_RSql1 As String
        Dim L_Rs1 As New ADODB.Recordset
        Dim L_RecCount As Object
        Dim L_CursorType As Object
        Dim L_GrSql1 As Object
        Dim L_GrSql2 As Object
        Dim L_GrSql3 As Object
        Dim L_GrSql4 As Object

        With SK_FrmCusparty

            ' The report name has its quotes doubled for the SQL literal. P_CuspartyNo is a Long,
            ' so it goes in as a number.
            L_RSql1 = "Select * From Cusparty Where ReportName = '" & Replace(P_ReportName, "'", "''") & "'" & " And cuspartyno = (" & P_CuspartyNo & ")"
            L_Rs1.Open(L_RSql1, G_con, L_CursorType, -1)

            L_RecCount = L_Rs1.RecordCount
            If L_RecCount > 0 Then
                If L_Rs1("Grid1").Value <> "" Then
                    L_GrSql1 = L_Rs1("Grid1").Value
                Else
                    L_GrSql1 = ""
                End If
                If L_Rs1("Grid2").Value <> "" Then
                    L_GrSql2 = L_Rs1("Grid2").Value
                Else
                    L_GrSql2 = ""
                End If
                If L_Rs1("Grid3").Value <> "" Then
                    L_GrSql3 = L_Rs1("Grid3").Value
                Else
                    L_GrSql3 = ""
                End If
                If L_Rs1("Grid4").Value <> "" Then
                    L_GrSql4 = L_Rs1("Grid4").Value
                Else
                    L_GrSql4 = ""
                End If

                If P_GetGrid1Def > 0 Then
                    Sk_GetGridCuspartyDef(.MSHFlexGrid1, L_GrSql1, P_SelType1)
                End If
                If P_GetGrid2Def > 0 Then
                    Sk_GetGridCuspartyDef(.MSHFlexGrid2, L_GrSql2, P_SelType2)
                End If
                If P_GetGrid3Def > 0 Then
                    Sk_GetGridCuspartyDef(.MSHFlexGrid3, L_GrSql3, P_SelType3)
                End If
                If P_GetGrid4Def > 0 Then
                    Sk_GetGridCuspartyDef(.MSHFlexGrid4, L_GrSql4, P_SelType4)
                End If
                If P_GetTextDef > 0 Then
                    ' Saved text replaces textBoxValue only when the saved text is non-empty.
                    If L_Rs1("Textvalue").Value <> "" Then
                        .Text1.Text = L_Rs1("Textvalue").Value
                    End If
                End If
                If P_GetCheckDef > 0 Then
                    If L_Rs1("Checkbox").Value = True Then
                        .Check1.Checked = True
                    Else
                        .Check1.Checked = False
                    End If
                End If

            End If
            L_Rs1.Close()
        End With
    End Function

    ''' <summary>
    ''' Restores one grid's flags from a saved comma-separated list. The marks drawn here are
    ''' CellPicture images from the form (Image1/Image2 for type 1, Image3/Image4 for type 2), not
    ''' Wingdings text.
    ''' </summary>
    Public Function Sk_GetGridCuspartyDef(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_DefVal As String, ByVal P_SelType As Long) As Long
        On Error Resume Next
        Dim L_Str As Object
        Dim L_Cnt As Object

        With SK_FrmCusparty

            If LTrim(RTrim(P_DefVal)) <> "" Then
                L_Str = Split(P_DefVal, ",")

                For L_Cnt = LBound(L_Str) To UBound(L_Str)
                    ' Entry n of the saved list goes to the flag of row n+1, so "1,0,1" sets rows
                    ' 1 to 3 to 1, 0, 1. Val turns blank or non-numeric entries into 0. Matching
                    ' is by position only, so the restore is right only while the grid has the
                    ' same rows in the same order as when saved.
                    P_Tgt.set_TextMatrix((L_Cnt + 1), 1, Val(L_Str(L_Cnt)))
                    If Val(L_Str(L_Cnt)) = 0 Then
                        P_Tgt.Row = L_Cnt + 1
                        P_Tgt.Col = 0
                        If P_SelType = 1 Then
                            P_Tgt.CellPicture = .Image1.Image
                        End If
                        If P_SelType = 2 Then
                            P_Tgt.CellPicture = .Image3.Image
                        End If

                        P_Tgt.CellPictureAlignment = 4
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)
                    Else
                        P_Tgt.Row = L_Cnt + 1
                        P_Tgt.Col = 0
                        If P_SelType = 1 Then
                            P_Tgt.CellPicture = .Image2.Image
                        End If
                        If P_SelType = 2 Then
                            P_Tgt.CellPicture = .Image4.Image
                        End If

                        P_Tgt.CellPictureAlignment = 4
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)
                    End If

                Next L_Cnt
                P_Tgt.Row = 1
                P_Tgt.Col = 2
            End If

        End With

    End Function

    ''' <summary>
    ''' Saves the current dialog's choices. It reads the module-level SK_FrmCusparty, so it must run
    ''' after Sk_LoadCusparty has shown the form for this report and before another load replaces
    ''' it.
    ''' </summary>
    Public Function Sk_SaveCuspartyDefault(ByVal P_ReportName As String, ByVal P_CuspartyNo As Long,
                                    ByVal P_GetGrid1Def As Long, ByVal P_GetGrid2Def As Long, ByVal P_GetGrid3Def As Long,
                                    ByVal P_GetGrid4Def As Long) As Long
        On Error Resume Next
        Dim L_GrSql1 As String = ""
        Dim L_GrSql2 As String = ""
        Dim L_GrSql3 As String = ""
        Dim L_GrSql4 As String = ""
        Dim L_RSql1 As String
        Dim L_Rs1 As New ADODB.Recordset

        With SK_FrmCusparty

            ' Each report and cuspartyno pair keeps at most one saved row. The old row is deleted,
            ' then a new one is added through an empty select on the same key.
            L_RSql1 = "Delete * From Cusparty Where ReportName = '" & Replace(P_ReportName, "'", "''") & "'" & " And cuspartyno = (" & P_CuspartyNo & ")"
            ' Cursor 3 is static and lock 2 is pessimistic, which lets the select below take
            ' AddNew and Update.
            L_Rs1.Open(L_RSql1, G_con, 3, 2)
            L_RSql1 = "Select * From Cusparty Where ReportName = '" & Replace(P_ReportName, "'", "''") & "'" & " And cuspartyno = (" & P_CuspartyNo & ")"
            L_Rs1.Open(L_RSql1, G_con, 3, 2)

            L_Rs1.AddNew()
            L_Rs1("ReportName").Value = P_ReportName
            L_Rs1("cuspartyno").Value = P_CuspartyNo
            ' Blank text is not written, and neither are grids whose flag is 0. Those columns of
            ' the new row stay empty rather than keeping earlier saved values.
            If LTrim(RTrim(.Text1.Text)) <> "" Then
                L_Rs1("Textvalue").Value = .Text1.Text
            End If
            ' Only Check1 is stored; Check2 has no column here.
            If .Check1.Checked = True Then
                L_Rs1("Checkbox").Value = True
            Else
                L_Rs1("Checkbox").Value = False
            End If

            If P_GetGrid1Def > 0 Then
                L_GrSql1 = Sk_GetCuspartyGridStatus(.MSHFlexGrid1)
            End If
            If P_GetGrid2Def > 0 Then
                L_GrSql2 = Sk_GetCuspartyGridStatus(.MSHFlexGrid2)
            End If
            If P_GetGrid3Def > 0 Then
                L_GrSql3 = Sk_GetCuspartyGridStatus(.MSHFlexGrid3)
            End If
            If P_GetGrid4Def > 0 Then
                L_GrSql4 = Sk_GetCuspartyGridStatus(.MSHFlexGrid4)
            End If

            If LTrim(RTrim(L_GrSql1)) <> "" Then
                L_Rs1("Grid1").Value = L_GrSql1
            End If
            If LTrim(RTrim(L_GrSql2)) <> "" Then
                L_Rs1("Grid2").Value = L_GrSql2
            End If
            If LTrim(RTrim(L_GrSql3)) <> "" Then
                L_Rs1("Grid3").Value = L_GrSql3
            End If
            If LTrim(RTrim(L_GrSql4)) <> "" Then
                L_Rs1("Grid4").Value = L_GrSql4
            End If

            L_Rs1.Update()
            L_Rs1.Close()

        End With

    End Function
    ''' <summary>
    ''' Joins the flag of every data row into a comma list in row order: three rows flagged 1, 0, 1
    ''' give "1,0,1". A grid with only the header row gives "", which Sk_SaveCuspartyDefault leaves
    ''' unwritten.
    ''' </summary>
    Public Function Sk_GetCuspartyGridStatus(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As String
        On Error Resume Next

        Dim L_Cnt As Object
        Dim L_RetVal As String = ""
        Dim L_Value As String = ""
        For L_Cnt = 1 To P_Tgt.Rows - 1
            L_Value = Val(P_Tgt.get_TextMatrix(L_Cnt, 1))
            If L_RetVal = "" Then
                L_RetVal = L_Value
            Else
                L_RetVal = L_RetVal & "," & L_Value
            End If
        Next L_Cnt
        Sk_GetCuspartyGridStatus = L_RetVal


    End Function
    ''' <summary>
    ''' Fills one selection grid. P_SqlType 0 runs P_Sql on P_Cnn and binds the result. Any other
    ''' value treats P_Sql as a comma-separated list of literal items. Either way, column 0 holds
    ''' the marker, column 1 the 0/1 flag, and data starts at column 2.
    ''' </summary>
    Public Function Sk_PrepareCuspartyGrid(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Sql As String,
    ByVal P_SqlType As Long, ByVal P_Header As String, ByVal P_ColWidth As String, ByVal P_Align As String, ByVal P_SelType As Long,
    ByVal P_Cnn As ADODB.Connection, ByVal P_GridNo As Long)
        On Error Resume Next
        Dim L_Array_G2() As String
        Dim L_Rs As New ADODB.Recordset
        Dim L_CNT As Integer
        Dim L_Max_Allowed As Object
        Dim L_Total_Records As Object
        Dim L_Value As String
        Dim L_ColWidth As Object
        Dim L_Align As Object
        Dim L_AlignVal As Object
        Dim L_Header As Object
        Dim L_rc As Object
        Dim L_Fld As Object
        Dim vi As Long = 0

        Dim CurrFld As String
        Dim CurrId As Integer

        Dim FldArray() As String
        Dim PrePareId As Byte = 0

        With P_Tgt
            If P_SqlType = 0 Then
                .Rows = 2
                .Cols = 4
                .FixedRows = 1
                .FixedCols = 2

                If Split(UCase(P_Sql), "|SL|").Length > 0 Then
                    PrePareId = 1
                    Dim L_SqlParts() As String
                    L_SqlParts = Split(UCase(P_Sql), "FROM")
                    ' The select list is the upper-cased text before the first "FROM", split on
                    ' commas. A field written with a leading "|SL|" marks the data row at the same
                    ' position as preselected: the first field maps to row 1.
                    FldArray = Split(Replace(L_SqlParts(0), "SELECT", "").Trim, ",")

                    ' The query that runs is the upper-cased text with "|SL|" removed, so string
                    ' literals in it are upper-cased too.
                    P_Sql = Replace(UCase(P_Sql), "|SL|", "")


                End If

                L_Rs.Open(P_Sql, P_Cnn, 2, -1)

                ' An empty result leaves the grid at its 2-row shape, so one blank data row still
                ' receives a marker and flag 0.
                If L_Rs.EOF = False Then
                    .Recordset = L_Rs
                End If
                L_Rs.Close()

                .set_RowHeight(0, 250)
                ' Redraw stays off during the bulk fill so the grid does not repaint per cell.
                .Redraw = False
                .Row = 1
                .Col = 0
                ' FillStyle 1 makes a single Text assignment fill every cell in the Row..RowSel,
                ' Col..ColSel range. Here that writes the unselected marker into column 0 and 0
                ' into column 1 for all data rows. FillStyle returns to 0 before single-cell
                ' writes resume.
                .FillStyle = 1
                .Row = 1
                .Col = 0
                .RowSel = .Rows - 1
                .ColSel = 0
                .FillStyle = 1
                .Row = 1
                .Col = 0
                .RowSel = .Rows - 1
                .ColSel = 0
                .CellFontName = "Wingdings"
                .CellFontSize = 14
                .Text = ""
                If Val(P_SelType) = 1 Then
                    .Text = "q"
                Else
                    .Text = "¢"
                End If

                .Col = 1
                .Row = 1
                .RowSel = .Rows - 1
                .ColSel = 1
                .Text = 0

                .FillStyle = 0
                .Redraw = True

                .set_ColWidth(0, 300)
                .set_ColAlignmentFixed(0, 4)
                .set_ColAlignment(0, 1)
                ' Column 0 holds the marker at 300 twips. Column 1 holds the 0/1 flag at 1 twip
                ' wide, so it is effectively hidden.
                .set_ColWidth(1, 1)

                If PrePareId > 0 Then
                    For CurrId = LBound(FldArray) To UBound(FldArray)
                        CurrFld = FldArray(CurrId).Trim
                        Dim IsGridFld As Integer = 0
                        If Left(CurrFld, 4) = "|SL|" Then
                            IsGridFld = 1
                        End If

                        If IsGridFld = 1 Then
                            .Row = CurrId + 1
                            .Col = 0
                            .set_TextMatrix(CurrId + 1, 0, "")
                            If P_SelType = 1 Then
                                .CellFontName = "Wingdings"
                                .CellFontSize = 14
                                .set_TextMatrix(CurrId + 1, 0, "ü")
                            End If
                            If P_SelType = 2 Then
                                .CellFontName = "Wingdings"
                                .CellFontSize = 14
                                .set_TextMatrix(CurrId + 1, 0, "¤")
                            End If
                            .set_TextMatrix(CurrId + 1, 1, 1)

                        End If
                    Next CurrId
                End If

                .Row = 1
                .Col = 2
            Else
                .Rows = 1
                .Cols = 3
                ' Items are split on commas and trimmed, so an item cannot contain a comma.
                L_Array_G2 = Split(P_Sql, ",")
                For L_CNT = LBound(L_Array_G2) To UBound(L_Array_G2)
                    L_Total_Records = .Rows
                    ' L_Total_Records is the row count before adding, which is also the index of
                    ' the row just added.
                    .Rows = L_Total_Records + 1
                    L_Value = LTrim(RTrim(L_Array_G2(L_CNT)))
                    L_Max_Allowed = Len(L_Value)
                    Dim IsGridCall As Integer = 0

                    ' A literal item may carry a prefix. "|SL|" starts the row selected (flag 1).
                    ' "|CURP|" leaves it unselected but makes it the row the cursor starts on.
                    ' Example: "A, |SL|B, |CURP|C" gives rows A=0, B=1, C=0 and returns 3.
                    If Left(L_Value, 4) = "|SL|" Then
                        L_Value = Right(L_Value, (L_Max_Allowed - 4))
                        IsGridCall = 1
                    ElseIf Left(L_Value, 6) = "|CURP|" Then
                        L_Value = Right(L_Value, (L_Max_Allowed - 6))
                        IsGridCall = 0
                        vi = L_Total_Records
                    End If

                    .set_TextMatrix(L_Total_Records, 2, L_Value)
                    .set_TextMatrix(L_Total_Records, 1, IsGridCall)

                    If IsGridCall = 0 Then
                        .Row = L_Total_Records
                        .Col = 0
                        .set_TextMatrix(L_Total_Records, 0, "")
                        If P_SelType = 1 Then
                            .CellFontName = "Wingdings"
                            .CellFontSize = 14
                            .set_TextMatrix(L_Total_Records, 0, "q")
                        End If
                        If P_SelType = 2 Then
                            .CellFontName = "Wingdings"
                            .CellFontSize = 14
                            .set_TextMatrix(L_Total_Records, 0, "¢")
                        End If

                        .CellPictureAlignment = 4
                        .CellBackColor = P_Tgt.BackColorFixed
                        .set_ColWidth(0, 300)
                        .set_ColAlignmentFixed(0, 4)
                        .set_ColAlignment(0, 1)
                        .set_ColWidth(1, 1)
                    Else
                        .Row = L_Total_Records
                        .Col = 0
                        .set_TextMatrix(L_Total_Records, 0, "")
                        If P_SelType = 1 Then
                            .CellFontName = "Wingdings"
                            .CellFontSize = 14
                            .set_TextMatrix(L_Total_Records, 0, "ü")
                        End If
                        If P_SelType = 2 Then
                            .CellFontName = "Wingdings"
                            .CellFontSize = 14
                            .set_TextMatrix(L_Total_Records, 0, "¤")
                        End If

                        .CellPictureAlignment = 4
                        .CellBackColor = P_Tgt.BackColorFixed
                        .set_ColWidth(0, 300)
                        .set_ColAlignmentFixed(0, 4)
                        .set_ColAlignment(0, 1)
                        .set_ColWidth(1, 1)
                    End If


                Next L_CNT

                ' FixedRows and FixedCols are set only after rows and columns exist, because the
                ' grid does not accept as many fixed rows or columns as it has in total.
                If .Rows > 1 Then
                    .FixedRows = 1
                End If
                If .Cols > 2 Then
                    .FixedCols = 2
                End If
                ' Row 0 shrinks to 1 twip, which hides the header in list mode.
                .set_RowHeight(0, 1)
            End If
            L_Header = Split(P_Header, ",")
            L_ColWidth = Split(P_ColWidth, ",")
            L_Align = Split(P_Align, ",")
            ' Header, width and alignment lists are comma-separated and indexed from the first
            ' data column: entry n goes to grid column n+2. A missing entry gives no header; a
            ' missing or zero width gives 1500 twips; a missing or zero alignment gives 1.
            ' Example: P_ColWidth "2000,,800" gives widths 2000, 1500 and 800 for columns 2 to 4.
            For L_CNT = 2 To .Cols - 1
                L_Fld = ""
                L_rc = ""
                L_AlignVal = ""
                If L_Header.length > (L_CNT - 2) Then
                    L_Fld = L_Header(L_CNT - 2)
                End If
                If L_ColWidth.length > (L_CNT - 2) Then
                    L_rc = L_ColWidth(L_CNT - 2)
                End If
                If L_Align.length > (L_CNT - 2) Then
                    L_AlignVal = L_Align(L_CNT - 2)
                End If
                If LTrim(RTrim(L_Fld)) <> "" Then
                    .set_TextMatrix(0, L_CNT, L_Fld)
                End If
                If Val(L_rc) > 0 Then
                    .set_ColWidth(L_CNT, Val(L_rc))
                Else
                    .set_ColWidth(L_CNT, 1500)
                End If
                If Val(L_AlignVal) > 0 Then
                    .set_ColAlignment(L_CNT, Val(L_AlignVal))
                Else
                    .set_ColAlignment(L_CNT, 1)
                End If
                .set_ColAlignmentFixed(L_CNT, 1)
            Next
            ' SK_CuspartyMultiSelection reads this Tag to choose toggle or single-choice
            ' behaviour.
            .Tag = P_SelType
            .Row = 1
            .Col = 2
        End With
        If P_GridNo = 1 Then
            SK_FrmCusparty.MSHFlexGrid1.Visible = True
        End If
        If P_GridNo = 2 Then
            SK_FrmCusparty.MSHFlexGrid2.Visible = True
        End If
        If P_GridNo = 3 Then
            SK_FrmCusparty.MSHFlexGrid3.Visible = True
        End If
        If P_GridNo = 4 Then
            SK_FrmCusparty.MSHFlexGrid4.Visible = True
        End If

        If P_Tgt.Rows > 1 Then
            P_Tgt.FixedRows = 1
        End If
        If P_Tgt.Cols > 2 Then
            P_Tgt.FixedCols = 2
        End If
        ' Returns the "|CURP|" row index in list mode. Query mode always returns 0.
        Sk_PrepareCuspartyGrid = Val(vi)
        Exit Function

EReport:
        MsgBox(P_Tgt.Name & vbCrLf & Err.Description)
        Resume Next
        Exit Function

    End Function

    ''' <summary>
    ''' Keyboard handler for a selection grid. Each row's mark lives in two places: the Wingdings
    ''' character in column 0 and the 0/1 flag in hidden column 1. Saving and filtering read only
    ''' the flag, so the two must always be changed together.
    ''' </summary>
    Public Function SK_CuspartyMultiSelection(ByVal P_Frm As Form, ByVal KeyCode As Integer, ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal Shift As Integer) As Long
        On Error Resume Next
        Dim L_CurrRow, L_CurrCol As Object
        Dim L_CuspartyCurrRow, L_CuspartyCurrCol As Object


        L_CurrRow = P_Tgt.Row
        L_CurrCol = P_Tgt.Col
        L_CuspartyCurrRow = P_Tgt.Row
        L_CuspartyCurrCol = P_Tgt.Col

        ' 32 is the Space key and 114 is F3. Shift follows the VB6 mask: 0 means none, 1 Shift, 2
        ' Ctrl.
        Select Case KeyCode
            Case 32

                ' Tag holds the selection type set in Sk_PrepareCuspartyGrid. A value of 1 toggles
                ' the current row on its own; anything else behaves as single choice.
                If P_Tgt.Tag = 1 Then
                    If Val(P_Tgt.get_TextMatrix(L_CurrRow, 1)) = 0 Then

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.set_TextMatrix(L_CurrRow, 0, "ü")
                        P_Tgt.set_TextMatrix(L_CurrRow, 1, 1)
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                    Else

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.set_TextMatrix(L_CurrRow, 0, "q")
                        P_Tgt.set_TextMatrix(L_CurrRow, 1, 0)
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                    End If
                Else

                    ' Both branches do the same thing. Space on a single-choice grid therefore
                    ' always ends with exactly the current row selected, and pressing it again
                    ' never clears the choice.
                    If Val(P_Tgt.get_TextMatrix(L_CurrRow, 1)) = 0 Then

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.FillStyle = 1
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.Text = "¢"
                        P_Tgt.Col = 1
                        P_Tgt.Row = 1
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 1
                        P_Tgt.Text = 0

                        P_Tgt.FillStyle = 0

                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = L_CurrRow
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.set_TextMatrix(L_CurrRow, 0, "¤")
                        P_Tgt.set_TextMatrix(L_CurrRow, 1, 1)
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 2
                    Else
                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0

                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0

                        P_Tgt.FillStyle = 1
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.Text = "¢"
                        P_Tgt.Col = 1
                        P_Tgt.Row = 1
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 1
                        P_Tgt.Text = 0

                        P_Tgt.FillStyle = 0

                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = L_CurrRow
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.set_TextMatrix(L_CurrRow, 0, "¤")
                        P_Tgt.set_TextMatrix(L_CurrRow, 1, 1)
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 2
                    End If
                End If

            ' F3 works only on multiple-choice grids. Plain F3 selects every row, Ctrl+F3 clears
            ' every row, and Shift+F3 inverts each row. Any other modifier combination, such as
            ' Ctrl+Shift, does nothing.
            Case 114
                If P_Tgt.Tag = 1 Then
                    L_CurrRow = P_Tgt.Row
                    L_CurrCol = P_Tgt.Col
                    If Shift = 0 Then

                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0

                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0

                        P_Tgt.FillStyle = 1
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.Text = "ü"
                        P_Tgt.Col = 1
                        P_Tgt.Row = 1
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 1
                        P_Tgt.Text = 1

                        P_Tgt.FillStyle = 0
                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)

                    ElseIf Shift = 2 Then
                        P_Tgt.Row = L_CurrRow
                        P_Tgt.Col = 0
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.FillStyle = 1
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.CellFontName = "Wingdings"
                        P_Tgt.CellFontSize = 14
                        P_Tgt.Text = "q"
                        P_Tgt.Col = 1
                        P_Tgt.Row = 1
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 1
                        P_Tgt.Text = 0

                        P_Tgt.FillStyle = 0

                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, 1)
                        P_Tgt.set_ColWidth(1, 1)

                    ElseIf Shift = 1 Then

                        Dim L_Row As Integer

                        For L_Row = 1 To P_Tgt.Rows - 1
                            If Val(P_Tgt.get_TextMatrix(L_Row, 1)) = 0 Then
                                P_Tgt.Row = L_Row
                                P_Tgt.Col = 0
                                P_Tgt.CellFontName = "Wingdings"
                                P_Tgt.CellFontSize = 14
                                P_Tgt.set_TextMatrix(L_Row, 0, "")
                                P_Tgt.set_TextMatrix(L_Row, 0, "ü")
                                P_Tgt.set_TextMatrix(L_Row, 1, "1")
                                P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                            Else
                                P_Tgt.Row = L_Row
                                P_Tgt.Col = 0
                                P_Tgt.CellFontName = "Wingdings"
                                P_Tgt.CellFontSize = 14
                                P_Tgt.set_TextMatrix(L_Row, 0, "")
                                P_Tgt.set_TextMatrix(L_Row, 0, "q")
                                P_Tgt.set_TextMatrix(L_Row, 1, "0")
                                P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                            End If

                        Next L_Row


                    End If
                End If
        End Select

        ' The caret cell is restored and painted lime as the cursor highlight.
        ' SK_ResetCuspartygridtext clears this by painting the current cell back to BackColor.
        P_Tgt.Row = L_CuspartyCurrRow
        P_Tgt.Col = L_CuspartyCurrCol
        P_Tgt.CellBackColor = Color.Lime

        P_Tgt.Focus()
    End Function

    Public Function SK_ResetCuspartygridtext(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Tx As String) As Long
        On Error Resume Next
        Dim I As Object
        Dim L_Len, L_CellText, L_Find, L_Part As Object
        Dim L_Col As Object
        Dim L_Row As Object

        ' Incremental search on the current column. The first data row whose text starts with
        ' P_Tx, compared without case, is scrolled to the top, made current and painted lime.
        If P_Tx <> "" Then
            P_Tgt.CellBackColor = P_Tgt.BackColor
            P_Tgt.Refresh()
            L_Row = P_Tgt.Rows
            L_Col = P_Tgt.Col
            For I = 1 To L_Row - 1
                L_Len = Len(Trim(P_Tx))
                L_CellText = P_Tgt.get_TextMatrix(I, L_Col)
                L_Find = P_Tx
                L_Part = Left(L_CellText, L_Len)
                If UCase(L_Find) = UCase(L_Part) Then
                    P_Tgt.TopRow = I
                    P_Tgt.Row = I
                    P_Tgt.Col = L_Col
                    P_Tgt.CellBackColor = Color.Lime
                    Exit For
                End If
            Next
        Else
            ' An empty search sorts the rows with Sort 1 (generic ascending) over the current
            ' column selection. Whole rows move, so markers and flags stay with their data. The
            ' cursor then returns to row 1.
            P_Tgt.CellBackColor = P_Tgt.BackColor
            P_Tgt.Refresh()
            P_Tgt.Sort = 1
            P_Tgt.Refresh()
            P_Tgt.TopRow = 1
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = Color.Lime
        End If
    End Function
    Public Function SK_ResetGridFerSelection(ByVal P_STgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_TTgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_LblCrt As Label, Optional ByVal asC1 As String = "", Optional ByVal asC2 As String = "", Optional ByVal asC3 As String = "", Optional ByVal asC4 As String = "") As Long
        On Error Resume Next
        Dim L_Str1, L_Str As Object
        Dim L_Gridcols As Object
        Dim L_Gridrows As Object
        Dim L_GrdCol As Object
        Dim L_CnCheck, L_MaxCols As Object
        Dim L_CnString, L_ChkCol, L_SumCol, L_ResetCriteria, L_ChkSqlRow, L_ChkSqlCol As Object
        Dim L_SqlStr As Object
        Dim L_SqlStr1 As String
        Dim L_SqlString As String
        L_SqlString = ""
        Dim L_Rs As ADODB.Recordset
        Dim L_Cn As ADODB.Connection
        Dim L_HflxGrdFld As Object
        Dim L_HflxGrdCol As Object
        Dim L_GridAlign As Object
        Dim L_GridAlignFixed As Object


        ' The label text has the form "a=b". a picks the target column to filter: grid column a+2,
        ' and a must be at least 1. b picks the source column whose values are matched: grid
        ' column b+2. The label's Tag holds the query rerun for the target. Example: "1=0" filters
        ' on the field bound to target column 3 using values from source column 2.
        L_Str = P_LblCrt.Text
        L_Str1 = Split(L_Str, "=")
        L_ChkCol = Val(L_Str1(0))
        If L_Str1.Length > 1 Then
            L_SumCol = Val(L_Str1(1))
        End If
        L_ResetCriteria = P_LblCrt.Tag
        L_MaxCols = P_TTgt.Cols - 1
        If Val(L_ChkCol) > 0 And LTrim(RTrim(L_ResetCriteria)) <> "" Then
            L_ChkSqlRow = Val(L_SumCol) + 2
            L_ChkSqlCol = 0
            L_GrdCol = Val(L_ChkCol) + 2
            ' The field name comes from the target column's data binding. A grid filled from a
            ' literal list, or a column bound to no field, gives an empty name, and then the
            ' target is left unchanged.
            L_CnCheck = P_TTgt.get_DataField(0, L_GrdCol)
            If LTrim(RTrim(L_CnCheck)) <> "" Then
                ' If at least one source row is flagged, only flagged rows contribute. If none is
                ' flagged, L_ChkSqlCol stays 0 and every source row contributes, so an empty
                ' selection in the source grid means all of its rows.
                For L_Gridcols = 1 To P_STgt.Rows - 1
                    If P_STgt.get_TextMatrix(L_Gridcols, 1) = 1 Then
                        L_ChkSqlCol = 5
                        Exit For
                    End If
                Next L_Gridcols
                For L_Gridrows = 1 To P_STgt.Rows - 1
                    If L_ChkSqlCol = 0 Or P_STgt.get_TextMatrix(L_Gridrows, 1) = 1 Then
                        L_CnString = P_STgt.get_TextMatrix(L_Gridrows, L_ChkSqlRow)
                        If L_SqlString = "" Then
                            L_SqlString = CStr(L_CnString)
                        Else
                            L_SqlString = L_SqlString & "#" & L_CnString
                        End If
                        If L_SqlStr = "" Then
                            ' Example: source values 10 and 20 against field CODE give "CODE =
                            ' (10) OR CODE = (20)", with "10#20" collected alongside for the type
                            ' check.
                            L_SqlStr = "" & L_CnCheck & " = (" & L_CnString & ")"
                        Else
                            L_SqlStr = L_SqlStr & " OR " & L_CnCheck & " = (" & L_CnString & ")"
                        End If
                    End If


                Next L_Gridrows
                L_SqlStr1 = AS_Check_PCTextDataType_220411(L_SqlStr, L_SqlString)
                ' Header text, widths and alignments are captured by column index before
                ' rebinding, because assigning a recordset rebuilds the columns. They are written
                ' back afterwards.
                ReDim L_HflxGrdFld(L_MaxCols)
                ReDim L_HflxGrdCol(L_MaxCols)
                ReDim L_GridAlign(L_MaxCols)
                ReDim L_GridAlignFixed(L_MaxCols)
                For L_GrdCol = 0 To P_TTgt.Cols - 1
                    L_HflxGrdFld(L_GrdCol) = P_TTgt.get_TextMatrix(0, L_GrdCol)
                    L_HflxGrdCol(L_GrdCol) = P_TTgt.get_ColWidth(L_GrdCol)
                    L_GridAlign(L_GrdCol) = P_TTgt.get_ColAlignment(L_GrdCol)
                    L_GridAlignFixed(L_GrdCol) = P_TTgt.get_ColAlignmentFixed(L_GrdCol)
                Next L_GrdCol

                L_Rs = New ADODB.Recordset

                ' The target goes back to the same 2-row, 4-column shape that
                ' Sk_PrepareCuspartyGrid starts from, with one fixed row and two fixed columns.
                P_TTgt.Rows = 2
                P_TTgt.Cols = 4
                P_TTgt.FixedRows = 1
                P_TTgt.FixedCols = 2

                L_Cn = New ADODB.Connection
                ' The first non-empty connection string wins. With all four empty, the connection
                ' has nothing to open.
                If asC1 <> "" Then
                    L_Cn.ConnectionString = asC1
                ElseIf asC2 <> "" Then
                    L_Cn.ConnectionString = asC2
                ElseIf asC3 <> "" Then
                    L_Cn.ConnectionString = asC3
                ElseIf asC4 <> "" Then
                    L_Cn.ConnectionString = asC4
                End If

                L_Cn.Open()

                L_Rs.Open(L_ResetCriteria, L_Cn, 3, -1)

                ' The query is rerun in full and narrowed through Recordset.Filter. The SQL text
                ' itself is not changed.
                L_Rs.Filter = L_SqlStr1

                If L_Rs.EOF = False Then

                    P_TTgt.Recordset = L_Rs
                    L_Rs.Close()
                    P_TTgt.set_RowHeight(0, 250)
                    P_TTgt.Redraw = False
                    P_TTgt.Row = 1
                    P_TTgt.Col = 0
                    P_TTgt.FillStyle = 1
                    P_TTgt.Row = 1
                    P_TTgt.Col = 0
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 0
                    P_TTgt.FillStyle = 1
                    P_TTgt.Row = 1
                    P_TTgt.Col = 0
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 0
                    P_TTgt.CellFontName = "Wingdings"
                    P_TTgt.CellFontSize = 14
                    P_TTgt.Text = ""
                    ' Every row restarts unselected with flag 0, using "q" whatever P_TTgt.Tag
                    ' holds.
                    P_TTgt.Text = "q"
                    P_TTgt.Col = 1
                    P_TTgt.Row = 1
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 1
                    P_TTgt.Text = "0"
                    P_TTgt.FillStyle = 0
                    P_TTgt.Redraw = True

                    P_TTgt.set_ColWidth(0, 300)
                    P_TTgt.set_ColAlignmentFixed(0, 4)
                    P_TTgt.set_ColAlignment(0, 1)
                    P_TTgt.set_ColWidth(1, 1)


                    For L_GrdCol = 0 To P_TTgt.Cols - 1
                        P_TTgt.set_TextMatrix(0, L_GrdCol, L_HflxGrdFld(L_GrdCol))
                        P_TTgt.set_ColWidth(L_GrdCol, L_HflxGrdCol(L_GrdCol))
                        P_TTgt.set_ColAlignment(L_GrdCol, L_GridAlign(L_GrdCol))
                        P_TTgt.set_ColAlignmentFixed(L_GrdCol, L_GridAlignFixed(L_GrdCol))
                    Next L_GrdCol
                    P_TTgt.Row = 1
                    P_TTgt.Col = 2
                Else
                    ' With no matching rows, the grid keeps one blank data row. Its flag column
                    ' ends as "0", and column 0 is drawn in red.
                    L_Rs.Close()
                    P_TTgt.set_RowHeight(0, 250)
                    P_TTgt.FillStyle = 1
                    P_TTgt.Row = 1
                    P_TTgt.Col = 0
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 0
                    P_TTgt.Redraw = False

                    P_TTgt.FillStyle = 1
                    P_TTgt.Row = 1
                    P_TTgt.Col = 0
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 0
                    P_TTgt.CellFontName = "Wingdings"
                    P_TTgt.CellFontSize = 14
                    P_TTgt.CellForeColor = Color.Red
                    P_TTgt.Text = ""
                    P_TTgt.Text = "ü"
                    P_TTgt.RowSel = P_TTgt.Rows - 1
                    P_TTgt.ColSel = 1
                    P_TTgt.Text = "0"
                    P_TTgt.Row = 1
                    P_TTgt.Col = 2
                    P_TTgt.FillStyle = 0

                    P_TTgt.set_ColWidth(0, 300)
                    P_TTgt.set_ColAlignmentFixed(0, 4)
                    P_TTgt.set_ColAlignment(0, 1)
                    P_TTgt.set_ColWidth(1, 1)
                    P_TTgt.set_ColData(0, 1)
                    P_TTgt.Redraw = True
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the ADO filter text, with single quotes added around each value unless all
    ''' '#'-separated values are numeric.
    ''' </summary>
    Private Function AS_Check_PCTextDataType_220411(ByVal PCText As String, ByVal vToCheck As String) As String

        Dim vArr() As String
        Dim vI As Integer
        Dim vInt As Boolean = False

        vArr = Split(vToCheck, "#")
        For vI = LBound(vArr) To UBound(vArr)
            If Not IsNumeric(vArr(vI)) Then
                vInt = True
                Exit For
            End If
        Next vI

        ' Quoting is all or nothing. A single non-numeric value quotes every value, so "10#A"
        ' turns the filter into "CODE = ('10') OR CODE = ('A')". Every "(" and ")" in the text is
        ' replaced, including any inside the values themselves.
        If vInt Then
            AS_Check_PCTextDataType_220411 = Replace(PCText, "(", "('", 1, -1, CompareMethod.Binary)
            AS_Check_PCTextDataType_220411 = Replace(AS_Check_PCTextDataType_220411, ")", "')", 1, -1, CompareMethod.Binary)
        Else
            AS_Check_PCTextDataType_220411 = PCText
        End If


    End Function

End Module
