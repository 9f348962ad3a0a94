Option Strict Off
Option Explicit On
Imports ADODB
Partial Module Module2

    Private a As Byte

    Function Sk_ResetSelectionWndUnv(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Object
        On Error Resume Next
        Dim L_RsTmp As New Recordset
        Dim L_FlxColWidth() As Object
        Dim L_FlxColAlgn() As Object
        Dim L_FlxColAlgnFxd() As Object
        Dim L_FlxTextMatrix() As Object
        Dim L_Row As Object
        Dim L_DispPos As Object
        Dim L_IsClick As Object
        Dim L_Pos As Object
        Dim L_Str1 As Object
        Dim L_Tgt As Object
        Dim L_SelFl As Object
        Dim L_Key As Object
        Dim L_NoOfClmns As Object
        Dim L_Cnt As Object
        Dim L_Count As Object
        Dim L_SubSql As Object
        Dim L_Fields As String
        Dim L_Condition As Object
        Dim L_Clmns As Object
        Dim L_CompsStr As Object
        If KeyCode = Keys.F2 Then
            L_SelFl = 0
            L_Str1 = P_Tgt.Text
            L_Pos = P_Tgt.Col
            L_Tgt = CObj(P_Tgt.Tag)
            L_NoOfClmns = P_Tgt.Cols - 1
            L_SelFl = 0

            L_SubSql = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"

            L_Tgt = "SELECT " & "product.Pno1,product.pname" & "," & "product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING" & "," & "party.pname,product.[groupname]" & "," & "Product.Purchasetax As Ptax" & ",Product.Saletax As Stax" & "," & "Product.Pack1" & "," & "Product.Pack2" & ",Product.Purchaserate,Product.Salerate" & ",Product.Mrp" & ",iif((" & L_SubSql & ")<>null,(" & L_SubSql & "),0) As COMPOSITION" & " FROM product" & " LEFT JOIN party ON [product].[company] = party.pcode" & " Order By product.pname"
            L_Fields = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"

            If Shift = 0 Then
                If LTrim(RTrim(L_Tgt)) <> "" Then
                    If P_Tgt.get_ColData(13) = "120" Then
                        L_SelFl = 5
                    End If
                    If P_Tgt.get_ColData(L_Pos) = "120" Then
                        L_Key = "[Comp].[Compname]"
                    Else
                        If P_Tgt.Col = 0 Then
                            L_Key = "a.Pno1"
                        End If
                        If P_Tgt.Col = 1 Then
                            L_Key = "a.pname"
                        End If
                        If P_Tgt.Col = 2 Then
                            L_Key = "a.Pno"
                        End If
                        If P_Tgt.Col = 3 Then
                            L_Key = "Ltrim(Rtrim(Str(a.pack1))) + ' X ' + Ltrim(Rtrim(Str(a.Pack2)))"
                        End If
                        If P_Tgt.Col = 4 Then
                            L_Key = "b.Pname"
                        End If
                        If P_Tgt.Col = 5 Then
                            L_Key = "a.[groupname]"
                        End If
                        If P_Tgt.Col = 6 Then
                            L_Key = "U.[unitname]"
                        End If
                        If P_Tgt.Col = 7 Then
                            L_Key = "a.Purchasetax"
                        End If
                        If P_Tgt.Col = 8 Then
                            L_Key = "a.Saletax"
                        End If
                        If P_Tgt.Col = 9 Then
                            L_Key = "a.noofcase"
                        End If
                    End If
                    L_CompsStr = Sk_GetSelectionCreteria(L_Key, L_Str1)
                    If LTrim(RTrim(L_CompsStr)) <> "" Then
                        ReDim L_FlxColWidth(L_NoOfClmns)
                        ReDim L_FlxColAlgn(L_NoOfClmns)
                        ReDim L_FlxColAlgnFxd(L_NoOfClmns)
                        ReDim L_FlxTextMatrix(L_NoOfClmns)
                        For L_Row = 0 To P_Tgt.Cols - 1
                            L_FlxTextMatrix(L_Row) = P_Tgt.get_TextMatrix(0, L_Row)
                            L_FlxColWidth(L_Row) = P_Tgt.get_ColWidth(L_Row)
                            L_FlxColAlgn(L_Row) = P_Tgt.get_ColAlignment(L_Row)
                            L_FlxColAlgnFxd(L_Row) = P_Tgt.get_ColAlignmentFixed(L_Row)
                        Next
                        P_Tgt.Clear()
                        P_Tgt.Rows = 2
                        P_Tgt.FixedRows = 1
                        P_Tgt.FixedCols = 0
                        If P_Tgt.get_ColData(L_Pos) = "120" Then
                            L_SubSql = "Select Count(ProdCompdetail.Compno)  From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno  Where ProdCompdetail.Pno = Product.Pno1 Having " & L_CompsStr & ""
                            L_Condition = "COMPOSITION > 0 "
                            L_Tgt = "SELECT a.Pno1,a.pname,a.Pno," & L_Fields & ",b.pname as companyname,a.groupname," & " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & " FROM ((product as a left join party as b on a.company =b.pcode)  " & " left join unit as u on a.unit=u.unitno) " & " Where " & L_CompsStr & "  order by a.pname"
                        Else
                            L_SubSql = "Select Count(ProdCompdetail.Compno)  From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno  Where ProdCompdetail.Pno = Product.Pno1"
                            If InStr(L_CompsStr, "a.noofcase") > 0 Then
                                L_Condition = Replace(L_CompsStr, "a.noofcase", "ltrim(rtrim(str(iif(a.noofcase=null,0,a.noofcase))))")
                            Else
                                L_Condition = L_CompsStr
                            End If
                            L_Tgt = "SELECT a.Pno1,a.pname,a.Pno," & L_Fields & ",b.pname as companyname,a.groupname," & " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & " FROM ((product as a left join party as b on a.company =b.pcode)  " & " left join unit as u on a.unit=u.unitno) " & " Where " & L_CompsStr & "  order by a.pname"
                        End If
                        L_RsTmp.Open(L_Tgt, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                        If P_Tgt.get_ColData(L_Pos) = "120" Then
                            L_RsTmp.Filter = L_Condition
                        End If
                        If Not L_RsTmp.EOF Then
                            P_Tgt.Recordset = L_RsTmp
                            L_Clmns = 5
                        End If
                        L_RsTmp.Close()
                        For L_Row = 0 To P_Tgt.Cols - 1
                            P_Tgt.set_TextMatrix(0, L_Row, L_FlxTextMatrix(L_Row))
                            P_Tgt.set_ColWidth(L_Row, L_FlxColWidth(L_Row))
                            P_Tgt.set_ColAlignment(L_Row, L_FlxColAlgn(L_Row))
                            P_Tgt.set_ColAlignmentFixed(L_Row, L_FlxColAlgnFxd(L_Row))
                        Next
                        If L_SelFl = 0 Then
                            Sk_ResetSelectionWndUnv = L_CompsStr
                            P_Tgt.Tag = L_Tgt
                        ElseIf P_Tgt.get_ColData(L_Pos) = "120" Then
                            Dim L_CompRs As New Recordset
                            P_Tgt.set_ColWidth(13, 5000)
                            P_Tgt.set_ColAlignment(13, 1)
                            P_Tgt.set_ColAlignmentFixed(13, 1)
                            For L_Row = 1 To P_Tgt.Rows - 1
                                L_IsClick = P_Tgt.get_TextMatrix(L_Row, 0)

                                L_Cnt = ""
                                L_CompRs.Open("Select [Comp].[Compname] As [Compname] From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.[Compno] = [Comp].[Compno] Where Val(Prodcompdetail.Pno) = '" & Replace(L_IsClick, "'", "''") & "' Order By [Comp].[Compname]", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                                Do While Not L_CompRs.EOF
                                    If L_Cnt = "" Then
                                        L_Cnt = L_CompRs.Fields("Compname").Value
                                    Else
                                        L_Cnt = L_Cnt & ", " & L_CompRs.Fields("Compname").Value
                                    End If
                                    L_CompRs.MoveNext()
                                Loop
                                L_CompRs.Close()
                                P_Tgt.set_TextMatrix(L_Row, 13, L_Cnt)
                            Next
                            Sk_ResetSelectionWndUnv = L_CompsStr & "::" & "120"
                            P_Tgt.set_ColData(13, 120)
                        Else
                            Sk_ResetSelectionWndUnv = L_CompsStr & "::" & "0"
                            P_Tgt.set_ColData(13, 120)
                        End If
                        For L_Row = 0 To P_Tgt.Cols - 1
                            If L_Row < 13 Then
                                P_Tgt.set_ColData(L_Row, 0)
                            End If
                        Next
                        P_Tgt.Col = L_Pos
                        P_Tgt.Row = 1
                        P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        P_Tgt.Focus()
                    End If
                End If
            Else
                If Shift = 4 Then
                    If G_PRODSELECTIONTABLE = True Then
                        L_RsTmp.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        L_Count = L_RsTmp.RecordCount
                        If L_Count > 0 Then
                            If L_RsTmp.Fields("ProductStr").Value <> "" Then
                                G_PRODUCTSTR = L_RsTmp.Fields("ProductStr").Value
                                G_PRSDCOUNT = L_RsTmp.Fields("ProdCount").Value
                            End If
                        End If
                        L_RsTmp.Close()
                    End If
                    P_Tgt.Visible = False
                    L_DispPos = P_Tgt.Row
                    L_Str1 = P_Tgt.get_TextMatrix(L_DispPos, 1)
                    If P_Tgt.get_ColData(13) = "120" Then
                        L_SelFl = 5
                    End If
                    ReDim L_FlxColWidth(L_NoOfClmns)
                    ReDim L_FlxColAlgn(L_NoOfClmns)
                    ReDim L_FlxColAlgnFxd(L_NoOfClmns)
                    ReDim L_FlxTextMatrix(L_NoOfClmns)
                    For L_Row = 0 To P_Tgt.Cols - 1
                        L_FlxTextMatrix(L_Row) = P_Tgt.get_TextMatrix(0, L_Row)
                        L_FlxColWidth(L_Row) = P_Tgt.get_ColWidth(L_Row)
                        L_FlxColAlgn(L_Row) = P_Tgt.get_ColAlignment(L_Row)
                        L_FlxColAlgnFxd(L_Row) = P_Tgt.get_ColAlignmentFixed(L_Row)
                    Next
                    P_Tgt.Clear()
                    P_Tgt.Rows = G_PRSDCOUNT
                    P_Tgt.Cols = 14
                    P_Tgt.FixedRows = 0
                    P_Tgt.FixedCols = 0
                    P_Tgt.Row = 0
                    P_Tgt.Col = 0
                    P_Tgt.RowSel = P_Tgt.Rows - 1
                    P_Tgt.ColSel = P_Tgt.Cols - 1
                    L_Tgt = "SELECT a.Pno1,a.pname,a.Pno," & L_Fields & ",b.pname as companyname,a.groupname, u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase  FROM ((product as a left join party as b on a.company =b.pcode)  left join unit as u on a.unit=u.unitno)  order by a.pname"
                    L_RsTmp.Open(L_Tgt, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                    P_Tgt.Recordset = L_RsTmp
                    P_Tgt.Rows = P_Tgt.Rows + 1
                    P_Tgt.set_RowPosition(P_Tgt.Rows - 1, 0)
                    P_Tgt.FixedRows = 1
                    P_Tgt.Row = 1
                    P_Tgt.Col = 0
                    For L_Row = 0 To P_Tgt.Cols - 1
                        P_Tgt.set_TextMatrix(0, L_Row, L_FlxTextMatrix(L_Row))
                        P_Tgt.set_ColWidth(L_Row, L_FlxColWidth(L_Row))
                        P_Tgt.set_ColAlignment(L_Row, L_FlxColAlgn(L_Row))
                        P_Tgt.set_ColAlignmentFixed(L_Row, L_FlxColAlgnFxd(L_Row))
                    Next
                    Sk_ResetSelectionWndUnv = ""

                    P_Tgt.Row = 1
                    P_Tgt.Col = 0
                    P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    For L_Row = 0 To P_Tgt.Cols - 1
                        If L_Row < 13 Then
                            P_Tgt.set_ColData(L_Row, 0)
                        End If
                    Next
                    P_Tgt.Tag = L_Tgt
                    P_Tgt.Col = L_Pos
                    P_Tgt.Row = 1
                    P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    P_Tgt.Visible = True
                    P_Tgt.Focus()

                End If
            End If
        End If
    End Function

End Module
