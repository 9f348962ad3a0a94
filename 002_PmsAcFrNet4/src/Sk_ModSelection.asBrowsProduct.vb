#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region
Partial Module Sk_ModSelection
    ''' <summary>
    ''' Shows the product picker for a document type and returns the picker window's result, which
    ''' is non-negative when a product was chosen. The ByRef asStatus can be reset to 0 here before
    ''' being passed on.
    ''' </summary>
    Public Function asBrowsProduct(ByRef asInvType As String, ByRef asProductForm As Object, ByRef asProductTextBox As System.Windows.Forms.TextBox, ByRef asProductCodeTextBox As System.Windows.Forms.TextBox, ByRef asSetFocusObject As System.Windows.Forms.Control, ByRef asExtraTextBox As System.Windows.Forms.TextBox, Optional ByRef asStatus As Integer = 0, Optional ByRef asShowStockValue As Integer = 0, Optional ByRef asShowProductForm As Boolean = True, Optional ByRef asBillSeries As String = "", Optional ByRef dmCallFrom As String = "", Optional ByRef Composition As String = "", Optional ByRef asPartyCode As Integer = 0) As Integer
        '-------------------------------------------------------------------------------------
        'Function   : Browsing the product  
        '-------------------------------------------------------------------------------------
        On Error Resume Next
        Dim asSqlString As String
        Dim asFontFormat As String = "MS Sans Serif;10;0;0;0;1"
        Dim asProdFld As String
        Dim asNumFormat As String = "^d,^e"
        Dim asSetFieldProperty As String
        Dim asSqlFld As Object
        Dim asPkey As String
        Dim asProdFieldName As String
        Dim asShowCase As Integer
        Dim asSelectSql As String
        Dim asFieldName As String
        Dim asFieldSize As String
        Dim asFieldFormat As String
        Dim asFetchField As String
        Dim asProdFldOrder As String
        Dim asRecord As Object
        Dim asTblProdColumnSettings As New ADODB.Recordset
        Dim asShowCaseToCheck As Short
        Dim asSql As String
        Dim ctr As Short
        Dim asControl() As String
        Dim asSetFocusCol As Integer
        Dim asRetVal As Object
        Dim asShowQtyAndValueCol As String, asShowPartyWsaleDiscountStructure As String
        Dim asShowOutStockProducts As String
        Dim asShowMargin As String
        Dim asShowWsaleField As Object, asShowDiscountField As String, asShowCompositionField As String
        Dim asShowPktForScheme As String, asShowShop As Object
        Dim asShowCaseWithPack As String, asShowRateInPackets As String
        Dim asShowPurSchemeField As Short = -1, asShowSaleSchemeField As String
        Dim asShowMRPField As String
        Dim asShowExtraValues() As String, asShowExtraChecked() As String
        Dim asShowExtraFieldCaption As String, asShowExtraFieldWidth As String
        Dim asShowExtraFieldFormat As String
        Dim asIndex As Object, asShowShortCutKey As String
        Dim asControlName As String, asTag As Object
        Dim asShowOnrityOnProduct As String

        '******************************************************************************
        'Extracting the setting information to show specific field 
        '******************************************************************************
        asFieldName = UCase(asInvType) & "PRODSETTING"

        ' The settings key is the upper-cased document type plus "PRODSETTING", for example "sale"
        ' becomes "SALEPRODSETTING". Quotes are doubled so the name cannot end the SQL literal.
        asSql = "select fieldvalue3 from parameter2 where fieldname1='" & Replace(asFieldName, "'", "''") & "'"
        asTblProdColumnSettings.Open(asSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ' A static cursor gives a real row count. Zero means no saved column layout exists for
        ' this document type.
        asShowCaseToCheck = asTblProdColumnSettings.RecordCount

        If asShowCaseToCheck <> 0 Then
            If IsDBNull(asTblProdColumnSettings.Fields("fieldvalue3").Value) = False Then
                If asTblProdColumnSettings.Fields("fieldvalue3").Value = "" Then
                End If
            End If
        End If

STARTTHIS:
        Dim asBillSeriesProd As String = ""

        '*******************************************************************************************

        If asBillSeries <> "" Then
            Dim asAllCompNos As String, asAllCompNosArr() As String
            Dim asBillSeriesTrim As String

            asBillSeriesTrim = Trim(asBillSeries)
            asAllCompNos = asGetProdComapnyAccordingToBillSeries(asBillSeriesTrim)
            If asAllCompNos <> "" Then
                ' The lookup returns "count:companies", for example "2:12,15". The company list is
                ' kept only when the first part is above zero.
                asAllCompNosArr = Split(asAllCompNos, ":")
                If Val(asAllCompNosArr(0)) > 0 Then
                    asBillSeriesProd = asAllCompNosArr(1)
                End If
            End If
        End If


        If dmCallFrom = "PUR" Or dmCallFrom = "TIN" Then

        Else
            If asShowShop = True Then
                Dim asAllCompNos As String, asAllCompNosArr() As String
                Dim asBillSeriesTrim As String

                asStatus = 0
                asAllCompNos = ""
                asBillSeriesTrim = CStr(asPartyCode)
                asAllCompNos = asGetProdComapnyAccordingParty(asBillSeriesTrim)
                asAllCompNosArr = Split(asAllCompNos, ":")
                If asAllCompNos <> "" Then
                    If asAllCompNosArr(1) <> "" Then
                        asStatus = 0
                        If asBillSeriesProd = "" Then
                            asBillSeriesProd = asAllCompNosArr(1)
                        Else
                            asBillSeriesProd = asBillSeriesProd & "," & asAllCompNosArr(1)
                        End If
                    End If
                End If
            End If
        End If

        ' These are the default captions, widths and visibility flags, 16 of each in the same
        ' order. They are used when no saved layout exists.
        asShowPktForScheme = "NO,PRODUCT NAME,PNO,PACKING,COMPANY,GROUP,P.TAX,S.TAX,CASES,MANUFACTURER,UNIT,DOZ,RACK,TIN TAX,TOUT TAX,HSN CODE"
        asShowQtyAndValueCol = "1000,3000,1000,1000,2000,1000,1000,1000,1000,2000,1000,1000,1000,1000,1000,2000"
        asShowOutStockProducts = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"
        ' The packing column is an expression, so pack sizes 10 and 6 show as "10 X 6".
        asProdFld = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"


        ' The company codes go straight into IN (...), so they must be a comma-separated list of
        ' numbers.
        If asBillSeriesProd <> "" Then
            asSql = " where a.company in (" & asBillSeriesProd & ") "
        Else
            asSql = " "
        End If

        If dmCallFrom <> "PUR" And dmCallFrom <> "TIN" Then
            If asShowWsaleField = True Then
                If LTrim(RTrim(asSql)) = "" Then
                    asSql = " where a.pno1 in (select  pno1 from sale inner join saledetail on sale.invno=saledetail.invno where sale.pcode=" & asPartyCode & ")"
                Else
                    asSql = " and a.pno1 in (select distinct pno1 from sale inner join saledetail on sale.invno=saledetail.invno where sale.pcode=" & asPartyCode & ")"
                End If
            End If
        End If

' The default query is always built first. Blank saved settings jump back here, and the default
' query is then kept.
NEWLOOP:

        If Composition = "" Then
            asSqlString = "SELECT a.pno1,a.pname,a.pno," & asProdFld & ",b.pname as companyname,a.groupname,a.purchasetax as ptax, a.saletax as STax,a.noofcase,a.mfg,u.unitname,a.dpack,a.rack,a.tintax,a.touttax,a.ProdPack" & " FROM ((product as a left join party as b on a.company =b.pcode) " & "  left join [unit] as u on a.[unit]=u.unitno) " & asSql & "  order by a.pname"

        Else
            ' DISTINCT stops a product from appearing once per matching composition row in
            ' prodcompdetail.
            asSqlString = "SELECT DISTINCT a.pno1,a.pname,a.pno," & asProdFld & ",b.pname as companyname,a.groupname,a.purchasetax as ptax, a.saletax as STax,a.noofcase,a.mfg,u.unitname,a.dpack,a.rack,a.tintax,a.touttax,a.ProdPack" & " FROM ((product as a left join party as b on a.company =b.pcode) " & "  left join [unit] as u on a.[unit]=u.unitno) " & " LEFT JOIN prodcompdetail C ON a.pno1 = C.pno" & " WHERE C.COMPNO IN (" & Composition & ") " & asSql & "  order by a.pname"

        End If
        If asShowCaseToCheck > 0 Then
            If IsDBNull(asTblProdColumnSettings.Fields("FieldValue3").Value) = False Then
                ' Only the first 2000 characters are checked when deciding whether the saved
                ' layout is blank.
                asFetchField = Trim(Left(asTblProdColumnSettings.Fields("FieldValue3").Value, 2000))
            End If


            If asFetchField = "" Then
                asShowCaseToCheck = 0
                GoTo NEWLOOP
            End If
        Else
            GoTo ERRORCAP
        End If

        asShowPktForScheme = ""
        asShowQtyAndValueCol = ""
        asShowOutStockProducts = ""

        asProdFldOrder = ""

        asFetchField = asTblProdColumnSettings.Fields("FieldValue3").Value

        ' Segments are separated by "|PMS|". They are: 0 the field list with asFldN placeholders,
        ' 1 the captions, 2 the widths in hundreds, 3 the visibility flags, 4 the sort caption, 5
        ' the show-case value, and 6 an optional font.
        asControl = Split(asFetchField, "|PMS|")
        asSelectSql = asControl(0)
        asProdFldOrder = asControl(0)

        ' Two-digit placeholders must be replaced before one-digit ones. Otherwise "asFld1" would
        ' turn "asFld10" into "a.pname0".
        asSelectSql = Replace(asSelectSql, "asFld10", "u.unitname")
        asSelectSql = Replace(asSelectSql, "asFld11", "a.dpack")
        asSelectSql = Replace(asSelectSql, "asFld12", "a.rack")
        asSelectSql = Replace(asSelectSql, "asFld13", "a.tintax")
        asSelectSql = Replace(asSelectSql, "asFld14", "a.touttax")
        asSelectSql = Replace(asSelectSql, "asFld15", "a.ProdPack")
        asSelectSql = Replace(asSelectSql, "asFld0", "a.pno1")
        asSelectSql = Replace(asSelectSql, "asFld1", "a.pname")
        asSelectSql = Replace(asSelectSql, "asFld2", "a.pno")
        asSelectSql = Replace(asSelectSql, "asFld3", asProdFld & "")
        asSelectSql = Replace(asSelectSql, "asFld4", "b.pname as companyname")
        asSelectSql = Replace(asSelectSql, "asFld5", "a.groupname")
        asSelectSql = Replace(asSelectSql, "asFld6", "a.purchasetax as ptax")
        asSelectSql = Replace(asSelectSql, "asFld7", "a.saletax as STax")
        asSelectSql = Replace(asSelectSql, "asFld8", "a.noofcase")
        asSelectSql = Replace(asSelectSql, "asFld9", "a.mfg")

        ' This holds the same column order without aliases or expressions. It is used to find the
        ' name column and is handed to the window.
        asProdFldOrder = Replace(asProdFldOrder, "asFld10", "u.unitname")
        asProdFldOrder = Replace(asProdFldOrder, "asFld11", "a.dpack")
        asProdFldOrder = Replace(asProdFldOrder, "asFld12", "a.rack")
        asProdFldOrder = Replace(asProdFldOrder, "asFld13", "a.tintax")
        asProdFldOrder = Replace(asProdFldOrder, "asFld14", "a.touttax")
        asProdFldOrder = Replace(asProdFldOrder, "asFld15", "a.kot")
        asProdFldOrder = Replace(asProdFldOrder, "asFld0", "a.pno1")
        asProdFldOrder = Replace(asProdFldOrder, "asFld1", "a.pname")
        asProdFldOrder = Replace(asProdFldOrder, "asFld2", "a.pno")
        asProdFldOrder = Replace(asProdFldOrder, "asFld3", "a.pack1")
        asProdFldOrder = Replace(asProdFldOrder, "asFld4", "b.pname")
        asProdFldOrder = Replace(asProdFldOrder, "asFld5", "a.groupname")
        asProdFldOrder = Replace(asProdFldOrder, "asFld6", "a.purchasetax")
        asProdFldOrder = Replace(asProdFldOrder, "asFld7", "a.saletax")
        asProdFldOrder = Replace(asProdFldOrder, "asFld8", "a.noofcase")
        asProdFldOrder = Replace(asProdFldOrder, "asFld9", "a.mfg")

        Dim asShowQtyAndValueColArr() As String
        asShowQtyAndValueColArr = Split(asControl(2), ",")

        Dim asShowOutStockProductsArr() As String
        asShowOutStockProductsArr = Split(asControl(3), ",")

        For asIndex = LBound(asShowQtyAndValueColArr) To UBound(asShowQtyAndValueColArr)
            asSetFocusCol = asSetFocusCol + 1

            If asShowQtyAndValueCol = "" Then
                ' Stored widths are in hundreds, so "30" becomes a width of 3000.
                asShowQtyAndValueCol = Val(asShowQtyAndValueColArr(asIndex)) * 100
            Else
                asShowQtyAndValueCol = asShowQtyAndValueCol & "," & Val(asShowQtyAndValueColArr(asIndex)) * 100
            End If
        Next

        For asIndex = LBound(asShowOutStockProductsArr) To UBound(asShowOutStockProductsArr)
            If asShowOutStockProducts = "" Then
                ' Val turns each flag into a number, and a blank entry becomes 0.
                asShowOutStockProducts = Val(asShowOutStockProductsArr(asIndex))
            Else
                asShowOutStockProducts = asShowOutStockProducts & "," & Val(asShowOutStockProductsArr(asIndex))
            End If
        Next

        asShowPktForScheme = asControl(1)
        asShowCase = asControl(5)
        asProdFieldName = asControl(4)
        asPkey = asProdFieldName

        ' Sorting by PACKING uses a.pack1 because the displayed packing column is a computed
        ' expression.
        If asControl(4) = "NO" Then asSqlFld = "a.pno1"
        If asControl(4) = "PRODUCT NAME" Then asSqlFld = "a.pname"
        If asControl(4) = "PNO" Then asSqlFld = "a.pno"
        If asControl(4) = "PACKING" Then asSqlFld = "a.pack1"
        If asControl(4) = "COMPANY" Then asSqlFld = "b.pname"
        If asControl(4) = "GROUP" Then asSqlFld = "a.groupname"
        If asControl(4) = "P.TAX" Then asSqlFld = "a.purchasetax"
        If asControl(4) = "S.TAX" Then asSqlFld = "a.saletax"
        If asControl(4) = "CASES" Then asSqlFld = "a.noofcase"
        If asControl(4) = "MANUFACTURER" Then asSqlFld = "a.mfg"
        If asControl(4) = "UNIT" Then asSqlFld = "u.unitname"
        If asControl(4) = "DOZ" Then asSqlFld = "a.dpack"
        If asControl(4) = "RACK" Then asSqlFld = "a.rack"
        If asControl(4) = "TIN TAX" Then asSqlFld = "a.tintax"
        If asControl(4) = "TOUT TAX" Then asSqlFld = "a.touttax"
        ' An unmatched sort caption leaves asSqlFld as Nothing, which equals "" here. In that case
        ' the list is sorted by product name.
        If asSqlFld = "" Then
            asSqlFld = " a.pname"
        End If

        If Composition = "" Then
            asSqlString = "SELECT " & asSelectSql & " FROM ((product as a left join party as b on a.company =b.pcode) " & " left join [unit] as u on a.[unit]=u.unitno) " & asSql & " order by " & asSqlFld
        Else
            asSqlString = "SELECT DISTINCT " & asSelectSql & " FROM ((product as a left join party as b on a.company =b.pcode) " & " left join [unit] as u on a.[unit]=u.unitno) " & " LEFT JOIN prodcompdetail C ON a.pno1 = C.pno" & " WHERE C.COMPNO IN (" & Composition & ") " & asSql & " order by " & asSqlFld
        End If

        ' The font segment is optional. A layout with six segments keeps the default font.
        If UBound(asControl) >= 6 Then
            asFontFormat = asControl(6)
        End If
        GoTo ENDSUB
' This is reached only when no settings row exists. The default query, captions and widths are
' kept.
ERRORCAP:
        asSqlFld = " a.pname"
ENDSUB:

        asTblProdColumnSettings.Close()

        Dim asShowExtraFieldWidthArr() As String
        asShowExtraFieldWidthArr = Split(asProdFldOrder, ",")

        ' Finds the zero-based position of the product-name column in the column order.
        For ctr = LBound(asShowExtraFieldWidthArr) To UBound(asShowExtraFieldWidthArr)
            If asShowExtraFieldWidthArr(ctr) = "a.pname" Then
                asShowPurSchemeField = ctr
                Exit For
            End If
        Next

        ' When a.pname is missing, position 1 is used, which is the name column of the default
        ' query.
        If asShowPurSchemeField = -1 Then
            asShowPurSchemeField = 1
        End If

        If dmCallFrom <> "PUR" And dmCallFrom <> "TIN" Then
            If asShowWsaleField = True Then
                asStatus = 0
            End If
        End If

        asRetVal = asShowProductWindow(asInvType, asProductForm, asProductTextBox, asProductCodeTextBox, asSqlString, G_Con, asSetFocusObject, asExtraTextBox, asShowPktForScheme, asShowOutStockProducts, asShowQtyAndValueCol, asShowCase, asStatus, asNumFormat, 1, asProdFldOrder, asShowProductForm, asShowPurSchemeField, asFontFormat, dmCallFrom)

        If asRetVal >= 0 Then
            ' Runs only when a product was picked. It checks the entered text against the product
            ' table by name and code.
            Call SK_Strvalidate(asProductTextBox, asProductCodeTextBox, "Pcode", "pname", "product", G_Con)
        End If

        asBrowsProduct = asRetVal
    End Function
    

End Module
