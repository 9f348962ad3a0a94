Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Module Sk_ModSelection
    Public Function asResetProductWindowF2(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef lblRestFldName As System.Windows.Forms.Label, ByRef asColWidth As String, ByRef asColAlign As String, ByRef asColHeader As String, ByRef asQuery As String) As Object

        'Purpose    :   This Function will disolay the reste form for
        '               user to enter the prod. name or prod. code
        '               against which reset will occur.
        'Parameter I/P:
        '               1.  Shift:          current shift key value
        '               2.  Keyccode:       current key ccode value
        '               3.  P_Tgt           current flex control name
        '               4.  lblRestFldName  Description of the colom
        '                                   for which reset will occur
        '               5.  asColWidth      Columm width in string format
        '               6.  asQuery         Query to be execute

        On Error Resume Next

        Dim lnRow As Short

        Dim lsReturnVal As Object
        Dim lsTransferKey As String
        '----- Orignal code of Reset start -----------------------

        Dim rs As New Recordset
        Dim ls As Object
        Dim LiProdrows As Object 'Declared variable to store the row no of flexprod
        Dim lndefProdSearchVal As Object
        Dim ActiveCol As Object
        Dim Headerrcords As Object
        Dim lsJoinCondition As Object
        Dim lsParameter As String
        Dim asHeader() As String
        Dim asWidth() As String
        Dim asAlign() As String
        Dim liinc As Object

        Dim TModValues As Object 'Value to be returned from module
        Dim TmodVal As Object


        If KeyCode = System.Windows.Forms.Keys.F2 Then
            TModValues = 0
            'Store the search value in the string
            ls = P_Tgt.Text
            ' Set the ActiveCol variable to store the active col numbe of flex

            ActiveCol = P_Tgt.Col
            lndefProdSearchVal = P_Tgt.Tag

            Headerrcords = P_Tgt.Cols - 1
            TModValues = 0
            lsJoinCondition = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
            lndefProdSearchVal = "SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.[groupname],Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & lsJoinCondition & ")<>null,(" & lsJoinCondition & "),0) As COMPOSITION FROM product LEFT JOIN party ON [product].[company] = party.pcode Order By product.pname"
            lndefProdSearchVal = asQuery

            'Split the header header name in array format
            asHeader = Split(asColHeader, ",")
            'Split the width in respective width array
            asWidth = Split(asColWidth, ",")
            'Split the Allignment from given parameter
            asAlign = Split(asColAlign, ",")

            If Shift = 0 Then

                'Show the frm resetF2
                lnRow = P_Tgt.Col
                TmodVal = P_Tgt.get_ColHeaderCaption(0, lnRow)
                lsReturnVal = asProductResetCreteria(TmodVal, ls)
                lsReturnVal = Replace(lsReturnVal, "a.pack1", "ltrim(rtrim(str(a.pack1))) +' X ' +ltrim(rtrim(str(a.pack2)))")
                lsReturnVal = Replace(UCase(lsReturnVal), "PTAX", " purchasetax ")
                lsReturnVal = Replace(UCase(lsReturnVal), "STAX", " saletax ")
                lsParameter = " LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) "
                lsReturnVal = Replace(UCase(lsReturnVal), "PACKING", lsParameter)
                lsReturnVal = Replace(UCase(lsReturnVal), "COMPANYNAME", " b.pname ")
                lsReturnVal = Replace(UCase(lsReturnVal), "A.NOOFCASE", " ltrim(rtrim(str(a.noofcase))) ")

                lsReturnVal = Replace(UCase(lsReturnVal), "A.DPACK", " ltrim(rtrim(str(a.dpack))) ")
                lsReturnVal = Replace(UCase(lsReturnVal), "A.PNO1", " ltrim(rtrim(str(a.pno1))) ")
                If lsReturnVal <> "" Then
                    lndefProdSearchVal = Replace(lndefProdSearchVal, " order by", " where " & lsReturnVal & " Order by")
                End If
                rs.Open(lndefProdSearchVal, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                If (lsReturnVal <> "") Then
                    lsTransferKey = Replace(Replace(lsReturnVal, "a.", "", , , CompareMethod.Text), "u.", "", , , CompareMethod.Text)
                    lsTransferKey = Replace(lsTransferKey, "pack1", "packing", , , CompareMethod.Text)
                    rs.Filter = lsTransferKey
                End If

                If Not (rs.EOF) Then
                    P_Tgt.Recordset = rs
                    LiProdrows = 5
                End If

                rs.Close()

                For liinc = LBound(asHeader, 1) To UBound(asHeader, 1)
                    P_Tgt.set_TextMatrix(0, liinc, asHeader(liinc))
                    P_Tgt.set_ColWidth(liinc, asWidth(liinc))
                    P_Tgt.set_ColAlignment(liinc, asAlign(liinc))
                    P_Tgt.set_ColAlignmentFixed(liinc, 1)
                Next liinc


                asResetProductWindowF2 = lsReturnVal
                P_Tgt.Col = ActiveCol
                P_Tgt.Row = 1
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                P_Tgt.Focus()

            ElseIf Shift = 4 Then
                P_Tgt.Clear()

                P_Tgt.Rows = Module2.G_PRSDCOUNT
                P_Tgt.Cols = 14
                P_Tgt.FixedRows = 0
                P_Tgt.FixedCols = 0
                P_Tgt.Row = 0
                P_Tgt.Col = 0
                P_Tgt.RowSel = P_Tgt.Rows - 1
                P_Tgt.ColSel = P_Tgt.Cols - 1

                lndefProdSearchVal = asQuery
                rs.Open(lndefProdSearchVal, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                P_Tgt.Recordset = rs
                rs.Close()
                P_Tgt.Rows = P_Tgt.Rows + 1

                P_Tgt.set_RowPosition(P_Tgt.Rows - 1, 0)

                P_Tgt.FixedRows = 1
                P_Tgt.Row = 1
                P_Tgt.Col = 0

                For liinc = LBound(asHeader, 1) To UBound(asHeader, 1)
                    P_Tgt.set_TextMatrix(0, liinc, asHeader(liinc))
                    P_Tgt.set_ColWidth(liinc, asWidth(liinc))
                    P_Tgt.set_ColAlignment(liinc, asAlign(liinc))
                    P_Tgt.set_ColAlignmentFixed(liinc, 1)
                Next liinc

                asResetProductWindowF2 = ""
                P_Tgt.Row = 1
                P_Tgt.Col = 0
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                For liinc = 0 To P_Tgt.Cols - 1
                    If liinc < 13 Then
                        P_Tgt.set_ColData(liinc, 0)
                    End If
                Next liinc
                P_Tgt.Tag = lndefProdSearchVal
                P_Tgt.Col = ActiveCol
                P_Tgt.Row = 1
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                P_Tgt.Visible = True
                P_Tgt.Focus()
            End If
        End If
    End Function


    Public Function asProductResetCreteria(ByRef P_Fd As Object, ByRef P_CellText As Object) As Object

        '=================================================================
        '   PURPOSE     This function is used to display the
        '               Sales register criteria form and return the
        '               function to be execute.

        '   I/P PARAM   1.P_Fd = Flex header caption
        '               2. P_CellText = reset value
        'O/P PARAM      'Return the function
        '=================================================================

        Sk_Frmcreteria = New Sk_FrmcreteriaJK
        On Error Resume Next

        Dim lsSearchCriteria As Object
        Dim lsrecordfilter As Object

        Dim liIndex As Object

        Dim asSearchlist As Object


        Dim lsLineCriteria As Object

        Sk_Frmcreteria.Text1.Text = P_CellText


        Sk_Frmcreteria.ShowDialog()

        lsSearchCriteria = (LTrim(RTrim(Sk_Frmcreteria.Text1.Text)))
        Sk_Frmcreteria.Close()
        Sk_Frmcreteria.Dispose()
        If (LTrim(RTrim(lsSearchCriteria))) <> "" Then
            asSearchlist = Split(lsSearchCriteria, ":")
            For liIndex = LBound(asSearchlist) To UBound(asSearchlist)
                lsSearchCriteria = Replace(asSearchlist(liIndex), "'", "''")
                lsLineCriteria = P_Fd & " Like '" & lsSearchCriteria & "' Or " & P_Fd & " Like '" & lsSearchCriteria & "%'"
                If (lsrecordfilter = "") Then
                    lsrecordfilter = lsLineCriteria
                Else
                    lsrecordfilter = lsrecordfilter & " or " & lsLineCriteria
                End If
            Next
            asProductResetCreteria = lsrecordfilter
        Else
            asProductResetCreteria = ""
        End If
        Return asProductResetCreteria


    End Function
End Module
