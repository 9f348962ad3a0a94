Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
    '------------Get_Dialog Function---------------
    '-------Purpose To Get Two Date TextBoxes from the Dialog ...to Select the Pereod
    Public Function Get_Dialog() As Object
        On Error Resume Next
        ' DateDialog shows the range window modally and hands the picked dates back in F1 and F2.
        Dim F1 As Object = cdt1, F2 As Object = cdt2
        DateFormatDllClass1_definst.DateDialog(G_Con, Mytable1000, 0, F1, F2)
        ' An invalid date leaves cdt1 or cdt2 at its previous value.
        If IsDate(F1) = True Then
            cdt1 = F1
        End If

        If IsDate(F2) = True Then
            cdt2 = F2
        End If
    End Function


    Public Function AS_GetItemFromGridCustomeDelimetion_060311(ByRef GridName As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef col As Short, ByRef Delimeter As String) As String
        Dim I As Object
        Dim GridItem As String
        Dim VV As Object
        Dim GridTick As Object
        GridTick = False

        For I = 1 To GridName.Rows - 1
            ' Column 1 is the tick column, where 1 means ticked. Row 0 is the header.
            If Val(GridName.get_TextMatrix(I, 1)) = 1 Then
                GridTick = True
                Exit For
            End If
        Next
        ' With nothing ticked, every row is joined. For rows A, B and C with B and C ticked and
        ' delimiter ",", the result is "B,C".
        If GridTick = False Then
            For I = 1 To GridName.Rows - 1
                If GridItem = "" Then
                    GridItem = Trim(GridName.get_TextMatrix(I, col))
                Else
                    GridItem = GridItem & Delimeter & Trim(GridName.get_TextMatrix(I, col))
                End If
            Next
        Else
            For I = 1 To GridName.Rows - 1
                If Val(GridName.get_TextMatrix(I, 1)) = 1 Then
                    If GridItem = "" Then
                        GridItem = Trim(GridName.get_TextMatrix(I, col))
                    Else
                        GridItem = GridItem & Delimeter & Trim(GridName.get_TextMatrix(I, col))
                    End If
                End If
            Next

        End If
        AS_GetItemFromGridCustomeDelimetion_060311 = GridItem
    End Function

    Public Function asValidateDLNo(ByRef PartyCode As Integer, ByRef invDate As String) As Short
        On Error GoTo pit
        Dim asSql As String, asRs As ADODB.Recordset
        Dim asOption As Short
        Dim asIsExpire As Boolean
        asRs = New ADODB.Recordset
        asSql = "select * from parameter2 where fieldname1='dlnochecking'"
        ' Cursor type 3 is a static cursor, which RecordCount needs to report a real count.
        asRs.Open(asSql, G_Con, 3, -1)
        asOption = 0
        If asRs.RecordCount > 0 Then
            If Not IsDBNull(asRs.Fields("fieldvalue1").Value) Then
                asOption = asRs.Fields("fieldvalue1").Value
            Else
                asOption = 0
            End If
        End If
        asRs.Close()

        asIsExpire = False
        asRs = New ADODB.Recordset
        asSql = ""
        asSql = "select Validupto1 from party where pcode=" & Trim(PartyCode)
        asRs.Open(asSql, G_Con, 3, -1)
        If asRs.RecordCount > 0 Then
            If Not IsDBNull(asRs.Fields("validupto1").Value) Then
                ' A licence valid until the invoice date itself still counts as valid. A null
                ' validity date never expires.
                If asRs.Fields("validupto1").Value < CDate(invDate) Then
                    asIsExpire = True
                End If
            End If
        End If
        asRs.Close()

        ' Returns 0 to allow, or 1 or 2 for an expired licence, matching the configured option.
        ' Any other option value also gives 0.
        If asOption = 0 Then
            asValidateDLNo = 0
            Exit Function
        ElseIf asOption = 1 Then
            If asIsExpire = False Then
                asValidateDLNo = 0
                Exit Function
            Else
                asValidateDLNo = 1
            End If
            Exit Function
        ElseIf asOption = 2 Then
            If asIsExpire = False Then
                asValidateDLNo = 0
                Exit Function
            Else
                asValidateDLNo = 2
                Exit Function
            End If
        End If


        Exit Function
pit:
        ' Any error, including an unparsable invoice date, lets the invoice through with 0.
        If Not asRs Is Nothing AndAlso asRs.State = 1 Then asRs.Close()
        asValidateDLNo = 0
    End Function
    Public Function ChangeToUCase(ByRef tar As Short) As Short
        On Error Resume Next
        ' Only codes 97 to 122, a to z, are mapped to upper case. Other codes are returned
        ' unchanged.
        If tar >= 97 And tar <= 122 Then
            Dim ch
            ch = Asc(UCase(Chr(tar)))
            ChangeToUCase = ch
            Exit Function
        End If
        ChangeToUCase = tar
    End Function
    Public Sub asSaveDiscountFromInvoice(ByRef asPartyCode As Integer, ByRef asProductCode As Integer, ByRef asDisc1 As Double, ByRef asInvType As String, Optional ByRef asDisc2 As Double = 0, Optional ByRef isMultiDisc As Boolean = False)
        On Error Resume Next
        Dim asSql As String, asRs As New ADODB.Recordset
        Dim asChkDisc As String, asInvField As String, asKeyValue As String
        If isMultiDisc = False Then

            If UCase(asInvType) = "CASH" Then
                asInvField = " cash "
                asChkDisc = " cash "
                asKeyValue = asDisc1
            Else
                asInvField = " credit "
                asChkDisc = " credit "
                asKeyValue = asDisc1
            End If

        Else
            asChkDisc = " credit+credit2 "
            asInvField = " credit, credit2 "
            ' Both values join with a comma to fill the credit and credit2 columns in the insert.
            asKeyValue = asDisc1 & "," & asDisc2
        End If

        ' An existing row counts only when the discount column plus the amount and quantity ranges
        ' sum above zero. Null quantities count as zero.
        asSql = "Select * from discount where partycode=" & asPartyCode & " and  prodcode=" & asProductCode & " and len(trim(groupname))=0 and companycode=0 and (" & asChkDisc & "+fromAmt+toAmt+iif(fromqty is null ,0,fromqty)+iif(toqty is null,0,toqty))>0"
        asRs.Open(asSql, G_Con, 3, -1)
        ' Only a new party and product pair gets a row. An existing discount is never updated
        ' here.
        If asRs.RecordCount = 0 Then
            ' its a new party product discount condition
            asSql = "Insert into discount (partycode,prodcode,groupname,companycode," & asInvField & ")values(" & asPartyCode & "," & asProductCode & ",'',0," & asKeyValue & ")"
            G_Con.Execute(asSql)
        Else
            ' party ,product combination of discount exists!
        End If
        asRs.Close()
    End Sub
    Public Sub asExportIntoExcel(ByRef target As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByRef StRow1 As Integer = 2, Optional ByRef StCol1 As Short = 1, Optional ByRef RTitle As String = "")
        On Error Resume Next

        Dim ii
        Dim StartCell As String
        Dim EndCell As String

    End Sub
    Public Sub asBlockCalcSign(ByRef e As Short)
        ' Passed ByRef, so zeroing the key code cancels that arithmetic keystroke for the caller.
        If e = 45 Then e = 0 ' -
        If e = 43 Then e = 0 ' +
        If e = 42 Then e = 0 ' *
        If e = 47 Then e = 0 '/
    End Sub

    Public Sub asUpdateFakeStockQuantity(ByRef ProductCode As Integer, ByRef BatchNo As String, ByRef quantity As Double, ByRef WhatToDo As Short)
        '---'if WhatToDo=1 then add productcode batchno quantity in fake stock else subtract it from fakestock
        Dim asCon As New ADODB.Connection, asSql As String
        ' Uses its own connection opened from G_Con's connection string, not G_Con itself.
        asCon.ConnectionString = G_Con.ConnectionString
        asCon.Open()
        ' Any WhatToDo other than 1 subtracts.
        If WhatToDo = 1 Then
            asSql = "Update stock set fQuantity=fquantity+" & Trim(quantity) & " where pno1=" & Trim(ProductCode) & " and batchno='" & Replace(BatchNo, "'", "''") & "'"
        Else
            asSql = "Update stock set fQuantity=fquantity-" & Trim(quantity) & " where pno1=" & Trim(ProductCode) & " and batchno='" & Replace(BatchNo, "'", "''") & "'"
        End If
        Try
            asCon.Execute(asSql)
        Finally
            asCon.Close()
        End Try
    End Sub
    Public Function asStockQuantityBasis() As String
        On Error Resume Next
        Dim asQty As String = "quantity"
        Dim rs As New ADODB.Recordset
        Dim sql
        sql = "select fieldvalue1 from parameter2 where FieldName1='ShowRealTimeStock'"
        rs.Open(sql, G_Con, 3, -1)
        If rs.RecordCount > 0 Then
            ' Returns a column name for callers' SQL. It is "quantity" unless ShowRealTimeStock is
            ' 1, and also "quantity" on error.
            If rs.Fields("Fieldvalue1").Value = 1 Then
                asQty = "fquantity"
            End If
        End If
        rs.Close()
        Return asQty
    End Function
    Public Sub asCheckIfStockFakeQuantityIsNull_180813()
        Dim sql As String
        Dim rs As New ADODB.Recordset
        sql = "select fquantity from stock where fquantity is null"
        rs.Open(sql, G_Con, 3, -1)
        If rs.RecordCount > 0 Then
            ' If any row has a null fquantity, every row's fquantity is reset to quantity, not
            ' just the null rows.
            sql = "Update stock set fquantity=quantity"
            G_Con.Execute(sql)
        End If

        rs.Close()

    End Sub
    Public Sub asResizeForm(ByRef asFrm As Object, Optional ByRef onlyGrid As Boolean = False)
        On Error Resume Next
        If PMSFullScreen = True Then
            ' And binds tighter than Or, so this runs when width and height both differ from 800
            ' and 600, or when width exceeds 800. Converting pixels to twips and dividing by twips
            ' per pixel gives back the screen's pixel count.
            If VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX() <> 800 And VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) / VB6.TwipsPerPixelY() <> 600 Or (VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX() > 800) Then

                Dim asWidthAllowed As Object
                Dim asHeightAllowed As Object
                Dim GUI As Object
                Dim asUponShow As Object
                Dim DivFactor As Object
                Dim SettingFactor As Object
                Dim asTpx As Object
                Dim asTpy As Object

                asWidthAllowed = 800
                asHeightAllowed = 600
                GUI = True
                asUponShow = False
                asTpx = VB6.TwipsPerPixelX()
                asTpy = VB6.TwipsPerPixelY()
                'Setting up TPX & TPY
                SettingFactor = (VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) / asTpy)
                DivFactor = (VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / asTpx)


                Dim xx 'Width
                Dim yy ' Height
                xx = DivFactor
                yy = SettingFactor


                Dim xP 'Width
                Dim yP ' Height
                ' Scale factors are relative to an 800 by 600 design, so 1024 by 768 gives 1.28
                ' for both.
                xP = (xx / asWidthAllowed)
                yP = (yy / asHeightAllowed)
                Dim rr As Object = 0
                If onlyGrid = True Then
                    Resize_For_Resolution((xP), (yP), asFrm, rr, True)
                Else
                    Resize_For_Resolution((xP), (yP), asFrm, rr, False)
                End If


            End If
        End If
    End Sub
    Public Sub asSaleRateLessPercentOfMRP(ByRef SaleRateObj As System.Windows.Forms.TextBox, ByRef MrpRate As Double, ByRef salerate As String)
        On Error Resume Next
        If Trim(salerate) = "" Then Exit Sub

        Dim tmpSRate As Double
        Dim tmpStrSrate As String
        Dim slchk
        Dim sChk As String
        sChk = Left(salerate, 1)
        slchk = Val(Mid(salerate, 2))
        If UCase(sChk) = "P" Then
            If slchk > 99 Then
                MsgBox("Sorry! Sale Rate can not be 100% less of MRP!")
                SaleRateObj.Text = salerate
                SaleRateObj.Focus()
                Exit Sub
            End If
            ' A "P" prefix takes a percentage off MRP, so MRP 200 with "P10" gives 180. Values
            ' above 99 are rejected first.
            tmpSRate = MrpRate - ((MrpRate * slchk) / 100)
            salerate = tmpSRate
            tmpStrSrate = DecimalUpto24Num(salerate)
            tmpSRate = salerate
            SaleRateObj.Text = tmpStrSrate
        ElseIf UCase(sChk) = "R" Then
            If slchk >= MrpRate Then
                MsgBox("Sorry! You can not less an amount eqaul to MRP to make Sale Rate!" & Chr(13) & "Less amount must be less than the MRP!")
                SaleRateObj.Text = salerate
                SaleRateObj.Focus()
                Exit Sub
            End If
            ' An "R" prefix subtracts an amount, so MRP 50 with "R5" gives 45. The amount must
            ' stay below MRP.
            salerate = MrpRate - slchk
            tmpStrSrate = DecimalUpto24Num(salerate)
            SaleRateObj.Text = tmpStrSrate
        Else
            ' Without a prefix, the entered text is used as the sale rate.
            tmpStrSrate = DecimalUpto24Num(salerate)
            SaleRateObj.Text = tmpStrSrate
        End If
    End Sub

End Module
