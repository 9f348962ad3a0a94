Imports ADODB

Partial Module Sk_ModSelection

    Public Function Sk_ResetSelectionWndUnv(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Object
        On Error Resume Next

        Dim Strsql As New Recordset

        Dim I As Object, SelCrit, Firstcall As Object, LclCol As Object, LclTag As Object, TStr As Object, TCol As Object

        Dim CritStr As Object, RecFound As Object

        Dim ItmArr() As Object, WidArr() As Object, AliArr() As Object, AliArrF() As Object

        Dim S As Object, Loc As Object, Y As Object

        Dim RS As Recordset, Sq As Object, WRs As Recordset, T As Object

        Dim Lp As Object, Scname As Object, Nspos As Object, WSq As Object

        Dim MyCpyStr As String

        If KeyCode = Keys.F2 Then
            Firstcall = 0

            T = P_Tgt.Text : LclCol = P_Tgt.Col : LclTag = P_Tgt.Tag : TCol = P_Tgt.Cols - 1

            Firstcall = 0

            TStr = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"

            LclTag = "SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.[groupname],Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & TStr & ")<>null,(" & TStr & "),0) As COMPOSITION FROM product LEFT JOIN party ON [product].[company] = party.pcode Order By product.pname"

            MyCpyStr = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"

            If Shift = 0 Then

                If LTrim(RTrim(LclTag)) <> "" Then

                    If P_Tgt.ColData(13) = "120" Then
                        Firstcall = 5
                    End If

                    If P_Tgt.ColData(LclCol) = "120" Then
                        SelCrit = "[Comp].[Compname]"
                    Else
                        If P_Tgt.Col = 0 Then SelCrit = "a.Pno1"
                        If P_Tgt.Col = 1 Then SelCrit = "a.pname"
                        If P_Tgt.Col = 2 Then SelCrit = "a.Pno"
                        If P_Tgt.Col = 3 Then SelCrit = "Ltrim(Rtrim(Str(a.pack1))) + ' X ' + Ltrim(Rtrim(Str(a.Pack2)))"
                        If P_Tgt.Col = 4 Then SelCrit = "b.Pname"
                        If P_Tgt.Col = 5 Then SelCrit = "a.[groupname]"
                        If P_Tgt.Col = 6 Then SelCrit = "U.[unitname]"
                        If P_Tgt.Col = 7 Then SelCrit = "a.Purchasetax"
                        If P_Tgt.Col = 8 Then SelCrit = "a.Saletax"
                        If P_Tgt.Col = 9 Then SelCrit = "a.noofcase"
                    End If

                    CritStr = Sk_GetSelectionCreteria(SelCrit, T)

                    If LTrim(RTrim(CritStr)) = "" Then GoTo ExitProcedure

                    ReDim ItmArr(TCol), WidArr(TCol), AliArr(TCol), AliArrF(TCol)
                    For Loc = 0 To P_Tgt.Cols - 1
                        ItmArr(Loc) = P_Tgt.TextMatrix(0, Loc)
                        WidArr(Loc) = P_Tgt.ColWidth(Loc)
                        AliArr(Loc) = P_Tgt.ColAlignment(Loc)
                        AliArrF(Loc) = P_Tgt.ColAlignmentFixed(Loc)
                    Next

                    P_Tgt.Clear() : P_Tgt.Rows = 2 : P_Tgt.FixedRows = 1 : P_Tgt.FixedCols = 0

                    If P_Tgt.ColData(LclCol) = "120" Then
                        TStr = "Select Count(ProdCompdetail.Compno)  From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno  Where ProdCompdetail.Pno = Product.Pno1 Having " & CritStr & ""
                        S = "COMPOSITION > 0 "

                        LclTag = "SELECT a.Pno1,a.pname,a.Pno," & MyCpyStr & ",b.pname as companyname,a.groupname," & _
                        " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & _
                        " FROM ((product as a left join party as b on a.company =b.pcode)  " & _
                        " left join unit as u on a.unit=u.unitno) " & _
                        " Where " & CritStr & "  order by a.pname"
                    Else
                        TStr = "Select Count(ProdCompdetail.Compno)  From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno  Where ProdCompdetail.Pno = Product.Pno1"
                        If InStr(CritStr, "a.noofcase") > 0 Then
                            S = Replace(CritStr, "a.noofcase", "ltrim(rtrim(str(iif(a.noofcase=null,0,a.noofcase))))")
                        Else
                            S = CritStr
                        End If

                        LclTag = "SELECT a.Pno1,a.pname,a.Pno," & MyCpyStr & ",b.pname as companyname,a.groupname," & _
                        " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & _
                        " FROM ((product as a left join party as b on a.company =b.pcode)  " & _
                        " left join unit as u on a.unit=u.unitno) " & _
                        " Where " & CritStr & "  order by a.pname"
                    End If

                    Strsql.Open(LclTag, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                    If P_Tgt.ColData(LclCol) = "120" Then
                        Strsql.Filter = S
                    End If
                    If Not Strsql.EOF Then
                        P_Tgt.Recordset = Strsql : RecFound = 5
                    End If
                    Strsql.Close()

                    For Loc = 0 To P_Tgt.Cols - 1
                        P_Tgt.TextMatrix(0, Loc) = ItmArr(Loc)
                        P_Tgt.ColWidth(Loc) = WidArr(Loc)
                        P_Tgt.ColAlignment(Loc) = AliArr(Loc)
                        P_Tgt.ColAlignmentFixed(Loc) = AliArrF(Loc)
                    Next
                    If Firstcall = 0 Then
                        Sk_ResetSelectionWndUnv = CritStr : P_Tgt.Tag = LclTag
                    ElseIf P_Tgt.ColData(LclCol) = "120" Then

                        WRs = New Recordset
                        P_Tgt.ColWidth(13) = 5000
                        P_Tgt.ColAlignment(13) = 1
                        P_Tgt.ColAlignmentFixed(13) = 1

                        For Loc = 1 To P_Tgt.Rows - 1

                            Sq = P_Tgt.TextMatrix(Loc, 0)
                            Y = ""

                            WRs.Open("Select [Comp].[Compname] As [Compname] From " & _
                            "prodcompdetail INNER JOIN " & _
                            "[Comp] On Prodcompdetail.[Compno] = [Comp].[Compno] Where " & _
                            "Val(Prodcompdetail.Pno) = '" & Replace(CStr(Sq), "'", "''") & "' Order By " & _
                            "[Comp].[Compname]", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                            While Not WRs.EOF

                                If Y = "" Then
                                    Y = WRs.Fields("Compname").Value
                                Else
                                    Y = Y & ", " & WRs.Fields("Compname").Value
                                End If

                                WRs.MoveNext()
                            End While

                            WRs.Close()

                            P_Tgt.TextMatrix(Loc, 13) = Y

                        Next

                        Sk_ResetSelectionWndUnv = CritStr & "::" & "120" : P_Tgt.ColData(13) = 120
                    Else
                        Sk_ResetSelectionWndUnv = CritStr & "::" & "0" : P_Tgt.ColData(13) = 120
                    End If

                    For Loc = 0 To P_Tgt.Cols - 1
                        If Loc < 13 Then P_Tgt.ColData(Loc) = 0
                    Next
                    P_Tgt.Col = LclCol : P_Tgt.Row = 1 : P_Tgt.CellBackColor = ColorTranslator.FromOle(65280) : P_Tgt.Focus()
ExitProcedure:
                End If
            ElseIf Shift = 4 Then

                If G_PRODSELECTIONTABLE = True Then
                    Strsql.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    I = Strsql.RecordCount
                    If I > 0 Then
                        If Strsql.Fields("ProductStr").Value <> "" Then
                            G_PRODUCTSTR = Strsql.Fields("ProductStr").Value : G_PRSDCOUNT = Strsql.Fields("ProdCount").Value
                        End If
                    End If
                    Strsql.Close()
                End If
                P_Tgt.Visible = False
                Nspos = P_Tgt.Row : Scname = P_Tgt.TextMatrix(Nspos, 1)

                If P_Tgt.ColData(13) = "120" Then Firstcall = 5

                ReDim ItmArr(TCol), WidArr(TCol), AliArr(TCol), AliArrF(TCol)
                For Loc = 0 To P_Tgt.Cols - 1
                    ItmArr(Loc) = P_Tgt.TextMatrix(0, Loc)
                    WidArr(Loc) = P_Tgt.ColWidth(Loc)
                    AliArr(Loc) = P_Tgt.ColAlignment(Loc)
                    AliArrF(Loc) = P_Tgt.ColAlignmentFixed(Loc)
                Next

                P_Tgt.Clear()
                P_Tgt.Rows = G_PRSDCOUNT : P_Tgt.Cols = 14 : P_Tgt.FixedRows = 0 : P_Tgt.FixedCols = 0 : P_Tgt.Row = 0 : P_Tgt.Col = 0 : P_Tgt.RowSel = P_Tgt.Rows - 1 : P_Tgt.ColSel = P_Tgt.Cols - 1
                LclTag = "SELECT a.Pno1,a.pname,a.Pno," & MyCpyStr & ",b.pname as companyname,a.groupname," & _
                " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & _
                " FROM ((product as a left join party as b on a.company =b.pcode) " & _
                " left join unit as u on a.unit=u.unitno)  order by a.pname"

                Strsql.Open(LclTag, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                P_Tgt.Recordset = Strsql : P_Tgt.Rows = P_Tgt.Rows + 1 : P_Tgt.RowPosition(P_Tgt.Rows - 1) = 0 : P_Tgt.FixedRows = 1 : P_Tgt.Row = 1 : P_Tgt.Col = 0
                For Loc = 0 To P_Tgt.Cols - 1
                    P_Tgt.TextMatrix(0, Loc) = ItmArr(Loc)
                    P_Tgt.ColWidth(Loc) = WidArr(Loc)
                    P_Tgt.ColAlignment(Loc) = AliArr(Loc)
                    P_Tgt.ColAlignmentFixed(Loc) = AliArrF(Loc)
                Next
                Sk_ResetSelectionWndUnv = "" : P_Tgt.Row = 1 : P_Tgt.Col = 0 : P_Tgt.CellBackColor = ColorTranslator.FromOle(&H80000005)
                For Loc = 0 To P_Tgt.Cols - 1
                    If Loc < 13 Then P_Tgt.ColData(Loc) = 0
                Next

                P_Tgt.Tag = LclTag : P_Tgt.Col = LclCol : P_Tgt.Row = 1 : P_Tgt.CellBackColor = ColorTranslator.FromOle(65280)
                P_Tgt.Visible = True : P_Tgt.Focus()
            End If
        End If
    End Function

    Public Function Sk_RevalidateProdSelection(ByRef P_Frm As Object, ByRef P_Sbox As Control, ByRef P_Chk As CheckBox) As Object
        On Error Resume Next
        With P_Frm
            If .ActiveControl.Name <> P_Sbox.Name Then
                P_Chk.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
    End Function

End Module
