Imports ADODB
Partial Module Sk_ModSelection

    Public Function asBrowsProduct_111114(ByRef asInvType As String, ByRef asProductForm As Object, ByRef asProductTextBox As TextBox, ByRef asProductCodeTextBox As TextBox, ByRef asSetFocusObject As Control, ByRef asExtraTextBox As TextBox, Optional ByRef asStatus As Integer = 0, Optional ByRef asShowStockValue As Integer = 0, Optional ByRef asShowProductForm As Boolean = True, Optional ByRef asBillSeries As String = "") As Integer
        ' Errors do not stop this method: a failing step leaves its variables as they were and the
        ' next line runs.
        On Error Resume Next
        Dim lsQuery As String
        Dim llColWidth As Integer
        Dim llColCount As Integer
        Dim lsSize As String
        Dim lsShowCols As String
        Dim lsSQL As String
        Dim llOrginalField As String
        Dim lsOrderBy As Object
        Dim lsValue As String
        Dim lsType As String
        Dim lsSettingName As String
        Dim lsDefOrderBy As String = "^d,^e"
        Dim lsHideCols As String
        Dim RsFetch As New Recordset
        Dim lsParamQ As String
        Dim lsParamCmd As New Command
        Dim liRecordCount As Short
        ' The layout is stored per invoice type. For example, asInvType "sale" reads the row named
        ' "SALEPRODSETTING".
        lsSettingName = UCase(asInvType) & "PRODSETTING"
        lsParamQ = "select fieldvalue3 from parameter2 where fieldname1=?"
        lsParamCmd.ActiveConnection = G_Con
        lsParamCmd.CommandText = lsParamQ
        lsParamCmd.Parameters.Append(lsParamCmd.CreateParameter("fieldname1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, lsSettingName))
        ' A static cursor (3) makes RecordCount return the real row count instead of -1, and the
        ' check below depends on that count.
        RsFetch.Open(lsParamCmd, , 3, -1)
        liRecordCount = RsFetch.RecordCount
        ' A stored layout that is null or empty is treated like no row, so the default columns are
        ' used.
        If liRecordCount <> 0 Then
            If IsDBNull(RsFetch.Fields("fieldvalue3").Value) Then
                liRecordCount = 0
            ElseIf RsFetch.Fields("fieldvalue3").Value = "" Then
                liRecordCount = 0
            End If
        End If
        Dim CompCode As String
        Dim lsPcode As String
        Dim lsArrBillSeries() As String
        CompCode = ""
        ' The series lookup is read as "number:codes". The codes are used only when the part
        ' before the colon is greater than zero.
        If asBillSeries <> "" Then
            lsPcode = asGetProdComapnyAccordingToBillSeries(Trim(asBillSeries))
            If lsPcode <> "" Then
                lsArrBillSeries = Split(lsPcode, ":", , )
                If Val(lsArrBillSeries(0)) > 0 Then
                    CompCode = lsArrBillSeries(1)
                End If
            End If
        End If
        ' These three default lists run in parallel, one entry per column of the default SELECT
        ' below, in the same order.
        lsHideCols = "NO,PRODUCT NAME,PNO,PACKING,COMPANY,GROUP,P.TAX,S.TAX," _
                    & "CASES,MANUFACTURER,UNIT,DOZ,RACK,TIN TAX,TOUT TAX"
        lsSize = "1000,3000,1000,1000,2000,1000,1000,1000,1000,2000,1000,1000,1000,1000,1000"
        lsShowCols = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"
        Dim lsPack As String
        lsPack = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"
        Dim lsCond As String
        If CompCode <> "" Then
            ' CompCode goes into the SQL as written, so it must already be a comma-separated list
            ' that is valid inside IN.
            lsCond = " where a.company in (" & CompCode & ") "
        Else
            lsCond = " "
        End If
        lsQuery = "SELECT a.pno1,a.pname,a.pno," & lsPack & _
        ",b.pname as companyname,a.groupname,a.purchasetax as ptax, " & _
        "a.saletax as STax,a.noofcase,a.mfg,u.unitname,a.dpack,a.rack," & _
        "a.tintax,a.touttax FROM ((product as a left join party as b on a.company =b.pcode)   left join [unit] as u on a.[unit]=u.unitno) " & lsCond & "  order by a.pname"
        Dim lsSeries() As String

        If liRecordCount > 0 Then
            lsHideCols = ""
            lsSize = ""
            lsShowCols = ""
            llOrginalField = ""
            lsValue = CStr(RsFetch.Fields("FieldValue3").Value)
            ' The stored layout has "|PMS|"-separated parts: 0 field list, 1 captions, 2 sizes, 3
            ' show flags, 4 sort caption, 5 column width.
            lsSeries = Split(lsValue, "|PMS|", , )
            lsSQL = lsSeries(0)
            llOrginalField = lsSeries(0)
            ' asFld10 to asFld14 are replaced before asFld1, because asFld1 is a prefix of each of
            ' them. Reversing the order would turn asFld10 into "a.pname0".
            lsSQL = Replace(lsSQL, "asFld10", "u.unitname")
            lsSQL = Replace(lsSQL, "asFld11", "a.dpack")
            lsSQL = Replace(lsSQL, "asFld12", "a.rack")
            lsSQL = Replace(lsSQL, "asFld13", "a.tintax")
            lsSQL = Replace(lsSQL, "asFld14", "a.touttax")
            lsSQL = Replace(lsSQL, "asFld0", "a.pno1")
            lsSQL = Replace(lsSQL, "asFld1", "a.pname")
            lsSQL = Replace(lsSQL, "asFld2", "a.pno")
            lsSQL = Replace(lsSQL, "asFld3", lsPack & "")
            lsSQL = Replace(lsSQL, "asFld4", "b.pname as companyname")
            lsSQL = Replace(lsSQL, "asFld5", "a.groupname")
            lsSQL = Replace(lsSQL, "asFld6", "a.purchasetax as ptax")
            lsSQL = Replace(lsSQL, "asFld7", "a.saletax as STax")
            lsSQL = Replace(lsSQL, "asFld8", "a.noofcase")
            lsSQL = Replace(lsSQL, "asFld9", "a.mfg")
            llOrginalField = Replace(llOrginalField, "asFld10", "u.unitname")
            llOrginalField = Replace(llOrginalField, "asFld11", "a.dpack")
            llOrginalField = Replace(llOrginalField, "asFld12", "a.rack")
            llOrginalField = Replace(llOrginalField, "asFld13", "a.tintax")
            llOrginalField = Replace(llOrginalField, "asFld14", "a.touttax")
            llOrginalField = Replace(llOrginalField, "asFld0", "a.pno1")
            llOrginalField = Replace(llOrginalField, "asFld1", "a.pname")
            llOrginalField = Replace(llOrginalField, "asFld2", "a.pno")
            ' The plain field list uses bare columns (a.pack1, b.pname) rather than the display
            ' expression and aliases, so each entry can be sorted on.
            llOrginalField = Replace(llOrginalField, "asFld3", "a.pack1")
            llOrginalField = Replace(llOrginalField, "asFld4", "b.pname")
            llOrginalField = Replace(llOrginalField, "asFld5", "a.groupname")
            llOrginalField = Replace(llOrginalField, "asFld6", "a.purchasetax")
            llOrginalField = Replace(llOrginalField, "asFld7", "a.saletax")
            llOrginalField = Replace(llOrginalField, "asFld8", "a.noofcase")
            llOrginalField = Replace(llOrginalField, "asFld9", "a.mfg")
            Dim lsArrSize() As String
            Dim lsArrShowCols() As String
            Dim i As Object

            lsArrSize = Split(lsSeries(2), ",", , )
            lsArrShowCols = Split(lsSeries(3), ",", , )
            For i = LBound(lsArrSize) To UBound(lsArrSize)
                llColCount = llColCount + 1
                If lsSize = "" Then
                    ' Stored sizes are in hundreds. A stored "30" becomes 3000, the default width
                    ' of the product name column.
                    lsSize = Val(lsArrSize(i)) * 100
                Else
                    lsSize = lsSize & "," & (Val(lsArrSize(i)) * 100)
                End If

            Next i
            For i = LBound(lsArrShowCols) To UBound(lsArrShowCols)

                If lsShowCols = "" Then
                    lsShowCols = Val(lsArrShowCols(i))
                Else
                    lsShowCols = lsShowCols & "," & Val(lsArrShowCols(i))
                End If
            Next i
            lsHideCols = lsSeries(1)
            llColWidth = CInt(lsSeries(5))
            lsType = lsSeries(4)
            i = lsType
            If lsSeries(4) = "NO" Then
                lsOrderBy = "a.pno1"
            End If
            If lsSeries(4) = "PRODUCT NAME" Then
                lsOrderBy = "a.pname"
            End If
            If lsSeries(4) = "PNO" Then
                lsOrderBy = "a.pno"
            End If
            If lsSeries(4) = "PACKING" Then
                lsOrderBy = "a.pack1"
            End If
            If lsSeries(4) = "COMPANY" Then
                lsOrderBy = "b.pname"
            End If
            If lsSeries(4) = "GROUP" Then
                lsOrderBy = "a.groupname"
            End If
            If lsSeries(4) = "P.TAX" Then
                lsOrderBy = "a.purchasetax"
            End If
            If lsSeries(4) = "S.TAX" Then
                lsOrderBy = "a.saletax"
            End If
            If lsSeries(4) = "CASES" Then
                lsOrderBy = "a.noofcase"
            End If
            If lsSeries(4) = "MANUFACTURER" Then
                lsOrderBy = "a.mfg"
            End If
            If lsSeries(4) = "UNIT" Then
                lsOrderBy = "u.unitname"
            End If
            If lsSeries(4) = "DOZ" Then
                lsOrderBy = "a.dpack"
            End If
            If lsSeries(4) = "RACK" Then
                lsOrderBy = "a.rack"
            End If
            If lsSeries(4) = "TIN TAX" Then
                lsOrderBy = "a.tintax"
            End If
            If lsSeries(4) = "TOUT TAX" Then
                lsOrderBy = "a.touttax"
            End If
            ' If no caption matched, lsOrderBy is still Nothing, which compares equal to "", so
            ' the list sorts by name.
            If lsOrderBy = "" Then
                lsOrderBy = " a.pname"
            End If
            lsQuery = "SELECT " & lsSQL & " FROM ((product as a left join party as b on a.company =b.pcode) " & _
                    " left join [unit] as u on a.[unit]=u.unitno) " & lsCond & " order by " & lsOrderBy

        Else
            lsOrderBy = " a.pname"
        End If
        RsFetch.Close()
        Dim lsArrOrgSize() As String
        Dim llOrderByIndex As Short = -1
        ' With no stored layout, llOrginalField is empty and the loop finds no a.pname.
        lsArrOrgSize = Split(llOrginalField, ",", , )
        Dim k As Short
        For k = LBound(lsArrOrgSize) To UBound(lsArrOrgSize)
            If lsArrOrgSize(k) = "a.pname" Then
                llOrderByIndex = k
                Exit For
            End If
        Next k
        ' The index starts at -1. So 1 is used whenever a.pname was not found.
        If llOrderByIndex = -1 Then
            llOrderByIndex = 1
        End If
        Dim liReturnValue As Object
        liReturnValue = asShowProductWindow(asInvType, asProductForm, asProductTextBox, asProductCodeTextBox, lsQuery, G_Con, asSetFocusObject, asExtraTextBox, lsHideCols, lsShowCols, lsSize, llColWidth, asStatus, lsDefOrderBy, 1, llOrginalField, asShowProductForm, llOrderByIndex, "MS Sans Serif;10;0;0;0;1", "")
        ' The chosen product is checked against the product table only when the picker returns
        ' zero or more.
        If liReturnValue >= 0 Then
            SK_Strvalidate(asProductTextBox, asProductCodeTextBox, "Pcode", "pname", "product", G_Con, "")
        End If
        Return liReturnValue
    End Function

End Module
