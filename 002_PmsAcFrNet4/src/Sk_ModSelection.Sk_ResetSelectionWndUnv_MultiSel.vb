Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module Sk_ModSelection
	
    Public Function Sk_ResetSelectionWndUnv_MultiSel(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Object
        On Error Resume Next
        Dim ColCaption() As Object
        Dim ColWid() As Object
        Dim colAlign() As Object
        Dim ColAlignFix() As Object
        Dim OldText As Object
        Dim RetCriteria As Object
        Dim SelCriteria As Object
        Dim SelField As Object
        Dim L_RS As New ADODB.Recordset
        Dim SqlStr As Object
        Dim SqlParaStr As Object
        Dim aTmpStr As Object
        Dim ACol As Object
        Dim ACount As Object
        Dim Cnt As Object
        Dim I As Object
        Dim asPrContainField As Object
        Dim ContainField As Object
        Dim ContainRecs As ADODB.Recordset
        Dim ContainStr As String
        Dim ContainList As Object
        Dim rsLoc As Object
        Dim rsQty As Object
        Dim lsIdentity As Object
        Dim SelForm As Object

        If KeyCode = Keys.F2 Then
            SelField = 0
            OldText = P_Tgt.Text
            ACol = P_Tgt.Col
            asPrContainField = P_Tgt.Tag
            Cnt = P_Tgt.Cols
            SelField = 0
            SqlStr = "Select Count(ProdCompdetail.Compno) " & "From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno " & "Where ProdCompdetail.Pno = Product.Pno1"

            asPrContainField = "SELECT product.Pno1, product.pname , product.Pno AS PNO, Format(Sum(Stock.Quantity),'########0;{########0}') AS [CURR QTY], Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING, party.pname AS COMPANY, product.groupname AS [GROUP] FROM (product LEFT JOIN party ON product.company = party.pcode) LEFT JOIN stock ON product.Pno1 = stock.pno1 Where Val(Product.Pno1) Not In (" & ContainList & ") GROUP BY product.Pno1, product.pname, product.Pno, Product.pack1 ,Product.Pack2, party.pname, product.groupname order by product.pname"

            ContainStr = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"
            If Shift = 0 Then
                If LTrim(RTrim(asPrContainField)) <> "" Then
                    If P_Tgt.get_ColData(13) = "120" Then
                        SelField = 5
                    End If
                    If P_Tgt.get_ColData(ACol) = "120" Then
                        SelCriteria = "[Comp].[Compname]"
                    Else
                        If P_Tgt.Col = 2 Then
                            SelCriteria = "a.Pno1"
                        End If
                        If P_Tgt.Col = 3 Then
                            SelCriteria = "product.pname"
                        End If
                        If P_Tgt.Col = 4 Then
                            SelCriteria = "product.Pno"
                        End If
                        If P_Tgt.Col = 6 Then
                            SelCriteria = "Ltrim(Rtrim(Str(product.pack1))) + ' X ' + Ltrim(Rtrim(Str(product.Pack2)))"
                        End If
                        If P_Tgt.Col = 7 Then
                            SelCriteria = "party.Pname"
                        End If
                        If P_Tgt.Col = 8 Then
                            SelCriteria = "product.[groupname]"
                        End If
                    End If
                    RetCriteria = Sk_GetSelectionCreteria(SelCriteria, OldText)
                    If LTrim(RTrim(RetCriteria)) <> "" Then
                        ReDim ColCaption((Cnt))
                        ReDim ColWid((Cnt))
                        ReDim colAlign((Cnt))
                        ReDim ColAlignFix((Cnt))
                        For I = 0 To P_Tgt.Cols - 1
                            ColCaption(I) = P_Tgt.get_TextMatrix(0, I)
                            ColWid(I) = P_Tgt.get_ColWidth(I)
                            colAlign(I) = P_Tgt.get_ColAlignment(I)
                            ColAlignFix(I) = P_Tgt.get_ColAlignmentFixed(I)
                        Next I
                        P_Tgt.Clear()
                        P_Tgt.Rows = 2
                        P_Tgt.FixedRows = 1
                        P_Tgt.FixedCols = 2
                        If P_Tgt.get_ColData(ACol) = "120" Then
                            SqlStr = "Select Count(ProdCompdetail.Compno) " & " From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno " & " Where ProdCompdetail.Pno = Product.Pno1 Having " & RetCriteria & ""
                            SqlParaStr = "COMPOSITION > 0 "
                            asPrContainField = "SELECT a.Pno1," & "a.pname," & "a.Pno," & ContainStr & ",b.pname as companyname," & "a.groupname," & " u.unitname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase " & " FROM ((product as a left join party as b on a.company =b.pcode)  " & " left join unit as u on a.unit=u.unitno) " & " Where " & RetCriteria & "  order by a.pname"
                        Else
                            SqlStr = "Select Count(ProdCompdetail.Compno) " & " From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno " & " Where ProdCompdetail.Pno = Product.Pno1"
                            If InStr(RetCriteria, "a.noofcase") > 0 Then
                                SqlParaStr = Replace(RetCriteria, "a.noofcase", "ltrim(rtrim(str(iif(a.noofcase=null,0,a.noofcase))))", 1)
                            Else
                                SqlParaStr = RetCriteria
                            End If
                            asPrContainField = "SELECT product.Pno1, product.pname , product.Pno AS PNO, Format(Sum(Stock.Quantity),'########0;{########0}') AS [CURR QTY], Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING, party.pname AS COMPANY, product.groupname AS [GROUP] FROM (product LEFT JOIN party ON product.company = party.pcode) LEFT JOIN stock ON product.Pno1 = stock.pno1 Where " & RetCriteria & " GROUP BY product.Pno1, product.pname, product.Pno, Product.pack1 ,Product.Pack2, party.pname, product.groupname order by product.pname "
                        End If

                        L_RS.Open(asPrContainField, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                        If P_Tgt.get_ColData(ACol) = "120" Then
                            L_RS.Filter = SqlParaStr
                        End If
                        If Not L_RS.EOF Then
                            P_Tgt.Recordset = L_RS
                            ACount = 5
                        End If
                        L_RS.Close()
                        P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
                        P_Tgt.Row = 1
                        P_Tgt.Col = 0
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 0
                        P_Tgt.CellPicture = SelForm.Image1.Picture
                        P_Tgt.CellPictureAlignment = 4
                        P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                        P_Tgt.Row = 1
                        P_Tgt.Col = 1
                        P_Tgt.RowSel = P_Tgt.Rows - 1
                        P_Tgt.ColSel = 1
                        P_Tgt.Text = 0
                        P_Tgt.Row = 1
                        P_Tgt.Col = 2
                        P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
                        P_Tgt.set_ColWidth(0, 300)
                        P_Tgt.set_ColAlignmentFixed(0, 4)
                        P_Tgt.set_ColAlignment(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                        P_Tgt.set_ColWidth(1, 1)
                        For I = 0 To P_Tgt.Cols - 1
                            P_Tgt.set_TextMatrix(0, I, ColCaption(I))
                            P_Tgt.set_ColWidth(I, ColWid(I))
                            P_Tgt.set_ColAlignment(I, colAlign(I))
                            P_Tgt.set_ColAlignmentFixed(I, ColAlignFix(I))
                        Next I
                        If SelField = 0 Then
                            Sk_ResetSelectionWndUnv_MultiSel = RetCriteria
                            P_Tgt.Tag = asPrContainField
                        Else
                            If P_Tgt.get_ColData(ACol) = "120" Then
                                ContainRecs = New ADODB.Recordset
                                P_Tgt.set_ColWidth(13, 5000)
                                P_Tgt.set_ColAlignment(13, 1)
                                P_Tgt.set_ColAlignmentFixed(13, 1)
                                '..Look for the Product No In ContainRecs
                                For I = 1 To P_Tgt.Rows - 1
                                    aTmpStr = P_Tgt.get_TextMatrix(I, 0)
                                    ContainField = ""
                                    ContainRecs.Open("Select [Comp].[Compname] As [Compname] From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.[Compno] = [Comp].[Compno] Where Val(Prodcompdetail.Pno) = '" & Replace(aTmpStr, "'", "''") & "' Order By [Comp].[Compname]", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                                    Do While Not ContainRecs.EOF
                                        If ContainField = "" Then
                                            ContainField = ContainRecs.Fields("Compname").Value
                                        Else
                                            ContainField = ContainField & ", " & ContainRecs.Fields("Compname").Value
                                        End If
                                        ContainRecs.MoveNext()
                                    Loop
                                    ContainRecs.Close()
                                    P_Tgt.set_TextMatrix(I, 13, ContainField)
                                Next I
                                Sk_ResetSelectionWndUnv_MultiSel = RetCriteria & "::" & "120"
                                P_Tgt.set_ColData(13, 120)
                            Else
                                Sk_ResetSelectionWndUnv_MultiSel = RetCriteria & "::" & "0"
                                P_Tgt.set_ColData(13, 120)
                            End If
                        End If
                        For I = 2 To P_Tgt.Cols - 1
                            If I < 13 Then
                                P_Tgt.set_ColData(I, 0)
                            End If
                        Next I
                        P_Tgt.Col = ACol
                        P_Tgt.Row = 1
                        P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        P_Tgt.Focus()
                    End If
                End If
            ElseIf Shift = 4 Then
                If G_PRODSELECTIONTABLE = True Then
                    L_RS.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    rsQty = L_RS.RecordCount
                    If rsQty > 0 Then
                        If L_RS.Fields("ProductStr").Value <> "" Then
                            G_PRODUCTSTR = L_RS.Fields("ProductStr").Value
                            G_PRSDCOUNT = L_RS.Fields("ProdCount").Value
                        End If
                    End If
                    L_RS.Close()
                End If
                P_Tgt.Visible = False
                rsLoc = P_Tgt.Row
                lsIdentity = P_Tgt.get_TextMatrix(rsLoc, 1)
                If P_Tgt.get_ColData(13) = "120" Then
                    SelField = 5
                End If
                ReDim ColCaption((Cnt))
                ReDim ColWid((Cnt))
                ReDim colAlign((Cnt))
                ReDim ColAlignFix((Cnt))
                For I = 0 To P_Tgt.Cols - 1
                    ColCaption(I) = P_Tgt.get_TextMatrix(0, I)
                    ColWid(I) = P_Tgt.get_ColWidth(I)
                    colAlign(I) = P_Tgt.get_ColAlignment(I)
                    ColAlignFix(I) = P_Tgt.get_ColAlignmentFixed(I)
                Next I
                P_Tgt.Clear()
                P_Tgt.Rows = G_PRSDCOUNT
                P_Tgt.Cols = 14
                P_Tgt.FixedRows = 0
                P_Tgt.FixedCols = 0
                P_Tgt.Row = 0
                P_Tgt.Col = 0
                P_Tgt.RowSel = P_Tgt.Rows - 1
                P_Tgt.ColSel = P_Tgt.Cols - 1
                asPrContainField = "SELECT product.Pno1, product.pname , product.Pno AS PNO, Format(Sum(Stock.Quantity),'########0;{########0}') AS [CURR QTY], Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING, party.pname AS COMPANY, product.groupname AS [GROUP] FROM (product LEFT JOIN party ON product.company = party.pcode) LEFT JOIN stock ON product.Pno1 = stock.pno1 Where  GROUP BY product.Pno1, product.pname, product.Pno, Product.pack1 ,Product.Pack2, party.pname, product.groupname order by product.pname "
                L_RS.Open(asPrContainField, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                P_Tgt.Recordset = L_RS
                P_Tgt.Rows = P_Tgt.Rows + 1
                P_Tgt.set_RowPosition(P_Tgt.Rows - 1, 0)
                P_Tgt.FixedRows = 1
                P_Tgt.Row = 1
                P_Tgt.Col = 0
                For I = 2 To P_Tgt.Cols - 1
                    P_Tgt.set_TextMatrix(0, I, ColCaption(I))
                    P_Tgt.set_ColWidth(I, ColWid(I))
                    P_Tgt.set_ColAlignment(I, colAlign(I))
                    P_Tgt.set_ColAlignmentFixed(I, ColAlignFix(I))
                Next I

                Sk_ResetSelectionWndUnv_MultiSel = ""

                P_Tgt.Row = 1
                P_Tgt.Col = 0
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

                For I = 0 To P_Tgt.Cols - 1
                    If I < 13 Then
                        P_Tgt.set_ColData(I, 0)
                    End If
                Next I

                P_Tgt.Tag = asPrContainField
                P_Tgt.Col = ACol
                P_Tgt.Row = 1
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                P_Tgt.Visible = True
                P_Tgt.Focus()
            End If
        End If
    End Function

    Public Function asCheckBatchIfSoldBeforePurchaseDate(ByRef asProductName As String, ByRef asBatchNO As String, ByRef asPno1 As Integer, ByRef asInvDate As String) As Short
        On Error Resume Next
        Dim DgStr As String
        Dim DgRs As ADODB.Recordset
        Dim CREATE_FLAG As Boolean
        If Trim(asBatchNO) = "" Then
            asCheckBatchIfSoldBeforePurchaseDate = 0
            Exit Function
        End If
        'CHECK PARAMETER FOR PURCHASE/SALE CHECK
        DgStr = "select * from parameter2 where UCASE(fieldname1)='CHECKBATCHPURDATE'"
        DgRs = New ADODB.Recordset
        CREATE_FLAG = True
        DgRs.Open(DgStr, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Dim asCheckBatch As Short
        asCheckBatch = 0
        If DgRs.RecordCount > 0 Then
            asCheckBatch = DgRs.Fields("fieldvaLue1").Value
        End If
        DgRs.Close()
        If asCheckBatch = 0 Then
            asCheckBatchIfSoldBeforePurchaseDate = 0
        End If
        If asCheckBatch > 0 Then
            DgStr = "SELECT A.SNO," & "B.PNO1, B.BATCHNO, " & "LAST(A.SDATE) AS ENTDATE " & " FROM PURCHASE A INNER JOIN PURCHASEDETAIL B ON A.SNO=B.SNO " & " WHERE B.PNO1=" & asPno1 & " AND B.BATCHNO='" & Replace(asBatchNO, "'", "''") & "'" & " GROUP BY A.SNO, B.BATCHNO,B.PNO1"
            DgRs = New ADODB.Recordset
            DgRs.Open(DgStr, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If DgRs.RecordCount > 0 Then
                If DgRs.Fields("ENTDATE").Value > CDate(asInvDate) Then
                    If asCheckBatch = 1 Then
                        MsgBox("Batch Purchase/Entry Date is [" & VB6.Format(DgRs.Fields("ENTDATE").Value, "dd/MM/yyyy") & "] greater than the Sale Date [" & asInvDate & "].")
                    ElseIf asCheckBatch = 2 Then
                        MsgBox("Batch Purchase/Entry Date is [" & VB6.Format(DgRs.Fields("ENTDATE").Value, "dd/MM/yyyy") & "] greater than the Sale Date [" & asInvDate & "]." & vbCr & "You can not sale this Batch on this date.")
                    End If
                Else
                    asCheckBatch = 0
                End If
            Else
                asCheckBatch = 0
            End If
            DgRs.Close()
        End If

        asCheckBatchIfSoldBeforePurchaseDate = asCheckBatch
    End Function


End Module
